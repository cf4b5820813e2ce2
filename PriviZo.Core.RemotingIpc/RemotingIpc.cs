/*
 * Defines the data objects passed between parts of the program and the object model for its XML
 * configuration. All of the event-data classes are marked [Serializable]. Most of them are filled
 * through their constructors, and callers read back only the members that have getters. The
 * configuration types build on System.Configuration. Two ConfigurationSection roots, ConfigContext
 * and IconContext, hold nested elements and keyed collections. Every collection derives from one
 * generic base that keys elements by their lowercased Name. NdTaskItem feeds a bound list through
 * INotifyPropertyChanged, and AsyncWrapper runs a delegate asynchronously, handing the delegate
 * the wrapper itself for parameters, progress and cancellation.
 */
using System;
using System.Configuration;
using System.Reflection;
using System.Collections;
using System.ComponentModel;
using System.Threading;

[assembly:AssemblyVersion("1.0.0.0")]

namespace PriviZo.Core.RemotingIpc11{
	#region 文件传输事件 
	/// <summary>
	/// 文件传输进度事件
	/// </summary>
	[Serializable]
	public class ProgressChangedEventArgs : EventArgs{
		#region 属性设置 
		/// <summary>
		/// Step, Total, Message, IsCancel, IsInterrupt and Tag only store into the private fields
		/// below. The constructors are the other way those fields get values.
		/// </summary>
		public long Step { 
			set{
				_Step    = value;
			}
		}

		public long Total { 
			set{
				_Total   = value;
			}
		}

		public string Message { 
			set{
				_Message = value;
			}
		}

		public bool IsCancel { 
			set{
				_IsCancel = value;
			}
		}

		public bool IsInterrupt { 
			set{
				_IsInterrupt = value;
			}
		}

		public object Tag { 
			set{
				_Tag = value;
			}
		}
		#endregion

		/// <summary>
		/// These initial values are what an instance keeps for any field that a constructor or
		/// setter does not touch: zero progress, no message, neither canceled nor interrupted, no
		/// tag.
		/// </summary>
		private long _Step    = 0;
		private long _Total   = 0;
		private bool _IsCancel = false;
		private bool _IsInterrupt = false;
		private string _Message = string.Empty;
		private object _Tag  = null;

		#region 构造方法 
		/// <summary>
		/// Chains to (0, 0), which chains in turn to the three-argument form with string.Empty.
		/// Every construction path therefore ends in the same assignment of step, total and
		/// message.
		/// </summary>
		public ProgressChangedEventArgs():this(0,0){
		}

		/// <summary>
		/// The int arguments widen to the long fields. Values above int.MaxValue can only arrive
		/// through the Step and Total setters.
		/// </summary>
		public ProgressChangedEventArgs(int step, int total):this(step,total,string.Empty){
		}

		/// <summary>
		/// Message is stored as given, so passing null here replaces the string.Empty initial value
		/// with null.
		/// </summary>
		public ProgressChangedEventArgs(int step, int total, string message){
			_Step    = step;
			_Total   = total; 
			_Message = message;
		}
		#endregion

	}
	#endregion
}

namespace PriviZo.Core.RemotingIpc{
	#region 配置文件对象 
	/// <summary>
	/// 配置文件元素（不可单独使用）
	/// </summary>
	public class ConfigElementBase : ConfigurationElement {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public ConfigElementBase():base(){
		}
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public ConfigElementBase(string name):this(){
			// Lowercases at construction, so a null name throws NullReferenceException. Elements
			// built by the configuration system use the parameterless constructor and keep Name as
			// written in the file, which is why the collection lowercases again when it computes
			// keys.
			Name = name.ToLower();
		}

		/// <summary>
		/// 名称
		/// </summary>
		[ConfigurationProperty("Name")]
		public string Name {
			// Reads and writes the ConfigurationElement property bag under "Name", the same key
			// the attribute declares. The file attribute and this property are therefore one
			// stored value.
			get { return (string)this["Name"]; }
			set { this["Name"] = value; }
		}
	}

	/// <summary>
	/// 出语言包集合的子元素
	/// </summary>
	public class LanguagePack : ConfigElementBase {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public LanguagePack():base(){
		}

		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public LanguagePack(string name, string path):base(name){
			// The name goes through the base constructor and is lowercased there; the path is
			// stored unchanged.
			Path = path;
		}
	    
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Path")]
		public string Path {
			set{
				this["Path"] = value;
			}
		}

	}
	
	/// <summary>
	/// 配置文件元素集合（不可单独使用）
	/// </summary>
	/// <typeparam name="T">集合中的元素需继承ConfigElementBase</typeparam>
	public class ConfigElementCollectionBase<T>: ConfigurationElementCollection where T:ConfigElementBase, new() {

		/// <summary>
		/// 无参构造方法
		/// </summary>
		public ConfigElementCollectionBase():base(){
		}

		/// <summary>
		/// 创建新的元素
		/// </summary>
		/// <returns>新的元素对象</returns>
		protected override ConfigurationElement CreateNewElement() {
			// The configuration system calls this for each child entry it reads. The new()
			// constraint on T is what allows this parameterless construction.
			return new T();
		}
	   
		/// <summary>
		/// 获取配置元素的唯一标识
		/// </summary>
		/// <param name="element">相关的配置元素</param>
		/// <returns></returns>
		protected override object GetElementKey(ConfigurationElement element) {
			// Keys are the lowercased Name, so "Zh-CN" and "zh-cn" map to one entry, and the
			// string indexer and Remove(string) match regardless of case. An element whose Name is
			// null throws NullReferenceException here.
			T t = (T)element;
			return (t.Name.ToLower());
		}
	   
		/// <summary>
		/// 添加元素到配置文件集合中 （注，如果集合中已经有同名的元素会覆盖原来的元素）
		/// </summary>
		/// <param name="element">需要添加的元素对象</param>
		protected override void BaseAdd(ConfigurationElement element) {
			// The false argument is throwIfExists, so adding an element whose key is already
			// present does not raise an exception. Add(T) comes through this override too.
			base.BaseAdd(element, false);
		}

		/// <summary>
		/// 获取元素的发送方式
		/// </summary>
		public override ConfigurationElementCollectionType CollectionType {
			get {
				// AddRemoveClearMap lets the file use add, remove and clear child tags. Each
				// subclass renames the add tag through AddElementName; for example,
				// IconConfigInfoCollection reads <Icon .../> entries.
				return ConfigurationElementCollectionType.AddRemoveClearMap;
			}
		} 
		
		/// <summary>
		/// 根据位置索引找元素
		/// </summary>
		/// <param name="index">元素对象在集合中的位置（从0开始）</param>
		/// <returns>找到的元素对象</returns>
		public new T this[int index]{
			get {
				return (T)BaseGet(index);
			}
			// Replaces the element at index. The old element is removed first because the base
			// index-based add inserts at that position, which would otherwise push the old element
			// to index + 1.
			set {
				if (BaseGet(index) != null) {
					BaseRemoveAt(index);
				}
				// This is the base (index, element) overload, not the single-argument BaseAdd
				// overridden above.
				BaseAdd(index, value);
			}
		}

		/// <summary>
		/// 根据名称找元素
		/// </summary>
		/// <param name="name">元素对象的名称</param>
		/// <returns>找到的元素对象</returns>
		public new T this[string name]{
			get {
				// Lowercases the lookup name to match GetElementKey, so this["WM"] finds an
				// element named "wm". An unknown name yields null rather than an exception, and a
				// null name throws NullReferenceException.
				return ((T)BaseGet(name.ToLower()));
			}
		}

		/// <summary>
		/// 从指定的起始位置查找目标元素
		/// </summary>
		/// <param name="element">需要查找的元素对象</param>
		/// <returns>找到元素的位置，-1为没有找到</returns>
		public int IndexOf(T element) {
			return BaseIndexOf(element);
		}
	   
		/// <summary>
		/// 添加元素到配置文件集合中 （注，如果集合中已经有同名的元素会覆盖原来的元素）
		/// </summary>
		/// <param name="element">需要添加的元素对象</param>
		public void Add(T element) {
			BaseAdd(element);
		}

		/// <summary>
		/// 移除元素
		/// </summary>
		/// <param name="element">配置文件元素对象</param>
		public void Remove(T element) {
			// Removes only elements that are actually in the collection. The removal itself goes
			// by the lowercased name key, so it deletes whichever entry holds that key.
			if(BaseIndexOf(element)>=0){
				BaseRemove(element.Name.ToLower());
			}
		}
		
		/// <summary>
		/// 指定位置移除元素
		/// </summary>
		/// <param name="index">元素对象在集合中的位置（从0开始）</param>
		public void RemoveAt(int index) {
			BaseRemoveAt(index);
		}
	   
		/// <summary>
		/// 根据名称移除元素
		/// </summary>
		/// <param name="name">元素对象名称</param>
		public void Remove(string name) {
			// Matches case-insensitively because keys are stored lowercased; for example,
			// Remove("Default") removes the entry keyed "default".
			BaseRemove(name.ToLower());
		}
	   
		/// <summary>
		/// 清除集合中的所有元素
		/// </summary>
		public new void Clear() {
			BaseClear();
		}
	}

	/// <summary>
	/// 语言包配置文件集合
	/// </summary>
	public class LanguagePackCollection: ConfigElementCollectionBase<LanguagePack> {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public LanguagePackCollection():base(){
			// Sets the tag each entry uses in the file, so entries are written as <LanguagePack
			// Name=... Path=.../> instead of <add .../>.
			AddElementName = "LanguagePack";
		}
	}
	
	/// <summary>
	/// Platform配置元素
	/// </summary>
	public class Platform: ConfigurationElement {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public Platform():base(){
		}
		
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="current">当前值</param>
		public Platform(string current):this(){
			Current = current;
		}
		
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="current">当前值</param>
		/// <param name="defaultVaue">默认值</param>
		public Platform(string current, string defaultVaue):this(current){
			// Chains through Platform(current) first, so Current is assigned before Default.
			Default = defaultVaue;
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Provider")]
		public string Provider {
			get { return (string)this["Provider"]; }
			set { this["Provider"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("UI")]
		public string UI {
			get { return (string)this["UI"]; }
			set { this["UI"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Current", DefaultValue="WM")]
		public string Current {
			// Reads "WM" when the file has no Current attribute and nothing has assigned one.
			get { return (string)this["Current"]; }
			set { this["Current"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Default", DefaultValue="WM")]
		public string Default {
			set{
				this["Default"] = value;
			}
		}

	}
	#endregion

	#region 资源包任务队列 
	/// <summary>
	/// 下载任务事件源对象
	/// </summary>
	[Serializable]
	public class DownloadTaskEventArgs{
		#region 属性设置 
		/// <summary>
		/// These setters only store into the private fields. Each constructor below fills a
		/// different subset of those fields for a different kind of change.
		/// </summary>
		public int ID {
			set {
				_ID = value;
			}
		}
		
		public DownloadPriority Priority {
			set {
				_Priority = value;
			}
		}
		
		public long FileSize {
			set {
				_FileSize = value;
			}
		}
		
		public DateTime CompletedTime {
			set {
				_CompletedTime = value;
			}
		}
		
		public double Progress {
			set {
				_Progress = value;
			}
		}
		
		public double Rate {
			set {
				_Rate = value;
			}
		}
		
		public DownloadState State {
			set {
				_State = value;
			}
		}

		public string SavePath {
			set {
				_SavePath = value;
			}
		}
		#endregion

		private int _ID = 0;
		private DateTime _CompletedTime;
		private double _Progress;
		private double _Rate;
		private DownloadState _State;
		private long _FileSize        = 0;
		private DownloadPriority _Priority;
		private string _SavePath;

		#region 构造方法 
		/// <summary>
		/// 下载任务完成事件
		/// </summary>
		public DownloadTaskEventArgs(int id, DownloadState state, double progress, double rate, long fileSize, string savePath, DateTime completedTime){
			// This form is for a finished task and sets every field except Priority, which stays
			// at the enum's default value.
			_ID            = id;
			_FileSize      = fileSize;
			_SavePath      = savePath;
			_CompletedTime = completedTime;
			_Progress      = progress;
			_Rate          = rate;
			_State         = state;
		}

		/// <summary>
		/// 下载任务状态改变事件
		/// </summary>
		public DownloadTaskEventArgs(int id, DownloadState state, double progress, double rate){
			// This form is for a state change. FileSize stays 0, SavePath stays null,
			// CompletedTime stays default(DateTime) and Priority stays at the enum default.
			_ID       = id;
			_Progress = progress;
			_Rate     = rate;
			_State    = state;
		}

		/// <summary>
		/// 优先级改变事件
		/// </summary>
		public DownloadTaskEventArgs(int id, DownloadPriority priority){
			// This form is for a priority change and sets only ID and Priority. Progress, rate and
			// state keep their zero or default values.
			_ID       = id;
			_Priority = priority;
		}
		#endregion

	}
	#endregion

	#region 系统事件对象
	/// <summary>
	/// 设备被激活事件对象
	/// </summary>
	[Serializable]
	public class DeviceActivedEventArgs:EventArgs {
		#region 属性设置 
		public int ProcessId {
			get { return mProcessId; }
			set {
				mProcessId = value;
			}
		}

		public string SerialNo {
			get { return mSerialNo; }
			set {
				mSerialNo = value;
			}
		}
		#endregion

		/// <summary>
		/// No constructor is declared, so the compiler-provided parameterless one leaves ProcessId
		/// at 0 and SerialNo null until the setters run.
		/// </summary>
		private int mProcessId = 0;
		private string mSerialNo;
	}

	/// <summary>
	/// 资源组激活事件对象
	/// </summary>
	[Serializable]
	public class SuiteActivedEventArgs:EventArgs {
		#region 属性设置 
		public int ProcessId {
			get { return mProcessId; }
			set {
				mProcessId = value;
			}
		}
		#endregion

		private int mProcessId = 0;
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="procesId">资源组ID</param>
		public SuiteActivedEventArgs(int procesId) {
			// The single argument becomes ProcessId, which is the only data this event carries.
			mProcessId = procesId;
		}

	}

	/// <summary>
	/// 资源被激活事件对象
	/// </summary>
	[Serializable]
	public class ResourcesActivedEventArgs:EventArgs {
		#region 属性设置 
		public int ProcessId {
			get { return _processId; }
			set {
				_processId = value;
			}
		}
		
		public Catagory ResourceCatagory {
			get { return _catagory; }
			set {
				_catagory = value;
			}
		}

		public ResourcesAction ResourceAction {
			get { return _resourcesAction; }
			set {
				_resourcesAction = value;
			}
		}

		public string FileName {
			get { return _filename; }
			set {
				_filename = value;
			}
		}

		public bool Installed {
			set {
				_installed = value;
			}
		}

		#endregion
		
		private int _processId = 0;
		private string _filename;
		/// <summary>
		/// Both constructors overwrite these None values; Installed is set by neither constructor
		/// and stays false unless its setter is called.
		/// </summary>
		private Catagory _catagory = Catagory.None;
		private ResourcesAction _resourcesAction = ResourcesAction.None;
		private bool _installed;

		#region 构造方法 
		/// <param name="processId">资源ID</param>
		/// <param name="resourceCatagory">资源组的类型</param>
		/// <param name="resourceAction">资源的动作类型</param>
		public ResourcesActivedEventArgs(int processId, string fileName, Catagory resourceCatagory, ResourcesAction resourceAction) {
			_processId       = processId;
			_filename        = fileName;
			_resourcesAction = resourceAction;
			_catagory        = resourceCatagory;
		}

		/// <summary>
		/// This form has no process id, so ProcessId keeps its initial 0.
		/// </summary>
		public ResourcesActivedEventArgs(string fileName, Catagory resourceCatagory, ResourcesAction resourceAction) {
			_filename        = fileName;
			_resourcesAction = resourceAction;
			_catagory        = resourceCatagory;
		}
		#endregion
	}
	#endregion

	#region 下载任务内部类
	/// <summary>
	/// 下载队列主界面列表包含的内部类
	/// </summary>
	[Serializable]
	public class NdTaskItem:INotifyPropertyChanged {
		#region 对外属性 
		//文件/文件夹的名称
		public string FileName { 
			get;
			set;
	    }

		//保存的位置
		public string SavePath { 
			get;
			set;
		}

		public int ID { 
			get { return mID; }
			set {
				mID = value;
			}
		}

		public long FileSize { 
			get { return mFileSize; }
			// Only FileSize, Progress, Rate, State and StateInfo raise PropertyChanged. A bound
			// row refreshes when those change, but changes to the other properties are not
			// announced.
			set { mFileSize = value; OnPropertyChanged("FileSize"); }
		}

		public Catagory Catagory {
			get { return mCatagory; }
			set {
				mCatagory = value;
			}
		}

		public DateTime CreateTime {
			set {
				mCreateTime = value;
			}
		}

		public string MimeType {
			set {
				mMimeType = value;
			}
		}

		public string Tag { 
			get;
			set;
		}

		public string URL {
			set {
				mURL = value;
			}
		}

		public string FileHash {
			set {
				mFileHash = value;
			}
		}

		public string Uid {
			set {
				mUid = value;
			}
		}

		public string Identifier {
			set {
				mIdentifier = value;
			}
		}

		public string Version {
			set {
				mVersion = value;
			}
		}


		public DateTime CompletedTime {
			set {
				mCompletedTime = value;
			}
			get {
				return mCompletedTime;
			}
		}

		public string PhoneType {
			set {
				mPhoneType = value;
			}
		}

		public double Progress { 
			get { return mProgress; }
			// Raises PropertyChanged("Progress") after storing the value, unless BeginInit is in
			// effect.
			set { mProgress = value; OnPropertyChanged("Progress"); }
		}

		public double Rate { 
			get { return mRate; }
			set { mRate = value; OnPropertyChanged("Rate"); }
		}

		public DownloadState State { 
			get { return mState; }
			set { mState = value; OnPropertyChanged("State"); }
		}

		public string StateInfo {
			get { return mStateInfo; }
			set {
				mStateInfo = value;
				OnPropertyChanged("StateInfo");
			}
		}
		
		public DownloadPriority Priority {
			get;
			set;
		}

		public string PriorityInfo {
			get;
			set;
		}
		
		public event PropertyChangedEventHandler PropertyChanged;

		public bool IsChecked {
			get;
			set;
		}
		#endregion

		private int       mID;
		private string    mFileName;
		private string    mSavePath;
		private long      mFileSize;
		private Catagory  mCatagory;
		//完成时间
		private DateTime  mCompletedTime;
		//下载时间
		private DateTime  mCreateTime;
		private string    mMimeType;
		private string    mTag;
		private string    mURL;
		private string    mFileHash;
		private double    mProgress;
		private double    mRate;
		private DownloadState   mState;
		private string    mStateInfo;
		private DownloadPriority mPriority;
		private string    mPriorityInfo;
		private string    mUid;
		private string    mIdentifier;
		private string    mVersion;
		private string    mPhoneType;

		private bool      isChecked    = false;
		private bool      isInit       = false;
	    
		PropertyChangedEventHandler mPropertyChangedHandler;
		/// <summary>
		/// Between BeginInit and Endinit every notifying setter stays silent. Endinit only clears
		/// the flag, and the notifications skipped in between are not raised afterwards.
		/// </summary>
		public void BeginInit() {
			isInit = true;
		}
		
		public void Endinit() {
			isInit = false;
		}

		/// <summary>Tells the bound list row of a changed value, except while it is being filled (BeginInit).</summary>
		private void OnPropertyChanged(string name) {
			// Copying the event to a local first means that an unsubscribe on another thread
			// between the null check and the call cannot leave a null delegate to invoke.
			PropertyChangedEventHandler handler = PropertyChanged;
			if (!isInit && handler != null)
				handler(this, new PropertyChangedEventArgs(name));
		}
	}
	#endregion

	#region CategoryConfigInfo内联类 
	/// <summary>
	/// &lt;Desktop Visble="0" Location="{连续的4个数字}" /&gt;
	/// </summary>
	public class DesktopConfigInfo: ConfigurationElement { 
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Visible")]
		public string Visible {
			// Stored and returned as a string; a file value such as "0" is not converted to a
			// number or bool here.
			get { return (string)this["Visible"]; }
			set { this["Visible"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Location")]
		public string Location {
			set{
				this["Location"] = value;
			}
		}
	}

	/// <summary>
	/// &lt;Dock Visble="0" Index="0" /&gt;
	/// </summary>
	public class DockConfigInfo: ConfigurationElement {
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Visible")]
		public string Visible {
			get { return (string)this["Visible"]; }
			set { this["Visible"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Index")]
		public string Index {
			set{
				this["Index"] = value;
			}
		}
		
	}

	/// <summary>
	/// &lt;Menu Visble="0" Index="0" /&gt;
	/// </summary>
	public class MenuConfigInfo: ConfigurationElement {
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Visible")]
		public string Visible {
			get { return (string)this["Visible"]; }
			set { this["Visible"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Index")]
		public string Index {
			set{
				this["Index"] = value;
			}
		}
	}
	#endregion

	#region IconConfigInfo内联类 
	/// <summary>
	/// &lt;Category LanguageKey=" category_game " Index="0"&gt;
	/// 
	///     &lt;Icons&gt;
	/// 
	///         &lt;Icon Name="game_fun_game"&gt;
	/// 
	///             &lt;Desktop visble="0" Location="2120" /&gt;
	/// 
	///             &lt;Dock visble="0" Index="0"/&gt;
	/// 
	///             &lt;Menu visble="0" Index="0"/&gt;
	/// 
	///         &lt;/Icon&gt;
	///     &lt;/Icons&gt;
	/// 
	/// &lt;/Category&gt;
	/// </summary>
	public class IconConfigInfo: ConfigElementBase {
		#region 属性设置 
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("LanguageKey")]
		public string LanguageKey {
			// LanguageKey, DefaultText, ImageSource, ItemCount and Enable are all plain string
			// attributes of the <Icon> entry. Any numeric or boolean meaning is left to the code
			// that reads them.
			get { return (string)this["LanguageKey"]; }
			set { this["LanguageKey"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("DefaultText")]
		public string DefaultText {
			get { return (string)this["DefaultText"]; }
			set { this["DefaultText"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("ImageSource")]
		public string ImageSource {
			get { return (string)this["ImageSource"]; }
			set { this["ImageSource"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("ItemCount")]
		public string ItemCount {
			get { return (string)this["ItemCount"]; }
			set { this["ItemCount"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Enable")]
		public string Enable {
			get { return (string)this["Enable"]; }
			set { this["Enable"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Desktop")]
		public DesktopConfigInfo Desktop {
			// Desktop, Dock and Menu are typed as ConfigurationElement subclasses, so in the file
			// they are nested child tags of <Icon>, not attributes.
			get { return (DesktopConfigInfo)this["Desktop"]; }
			set { this["Desktop"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Dock")]
		public DockConfigInfo Dock {
			get { return (DockConfigInfo)this["Dock"]; }
			set { this["Dock"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Menu")]
		public MenuConfigInfo Menu {
			set{
				this["Menu"] = value;
			}
		}
		#endregion

		/// <summary>
		/// 无参构造方法
		/// </summary>
		public IconConfigInfo():base(){}
		
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public IconConfigInfo(string name):base(name){}
	}

	/// <summary>
	/// 图标配置文件集合
	/// </summary>
	public class IconConfigInfoCollection: ConfigElementCollectionBase<IconConfigInfo> {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public IconConfigInfoCollection():base(){
			// Entries are read from <Icon> tags. The Name inherited from ConfigElementBase is each
			// icon's key, lowercased for lookups.
			AddElementName = "Icon";
		}
	}
	#endregion

	#region CategoryConfigInfo内联类 
	/// <summary>
	/// &lt;Category LanguageKey=" category_game " Index="0"&gt;
	/// 
	///     &lt;Icons&gt;
	/// 
	///         &lt;Icon Name="game_fun_game"&gt;
	/// 
	///             &lt;Desktop visble="0" Location="2120" /&gt;
	/// 
	///             &lt;Dock visble="0" Index="0"/&gt;
	/// 
	///             &lt;Menu visble="0" Index="0"/&gt;
	/// 
	///         &lt;/Icon&gt;
	///     &lt;/Icons&gt;
	/// 
	/// &lt;/Category&gt;
	/// </summary>
	public class CategoryConfigInfo: ConfigElementBase {
		#region 属性设置 
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("LanguageKey")]
		public string LanguageKey {
			get { return (string)this["LanguageKey"]; }
			set { this["LanguageKey"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("DefaultText")]
		public string DefaultText {
			get { return (string)this["DefaultText"]; }
			set { this["DefaultText"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Index")]
		public string Index {
			// Index is kept as text; ordering categories by it requires parsing it first.
			get { return (string)this["Index"]; }
			set { this["Index"] = value; }
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Icons")]
		public IconConfigInfoCollection Icons {
			set{
				this["Icons"] = value;
			}
		}
		#endregion

		/// <summary>
		/// 无参构造方法
		/// </summary>
		public CategoryConfigInfo():base(){}
		
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public CategoryConfigInfo(string name):base(name){}
	}

	/// <summary>
	/// 图标配置文件集合
	/// </summary>
	public class CategoryConfigInfoCollection: ConfigElementCollectionBase<CategoryConfigInfo> {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public CategoryConfigInfoCollection():base(){
			// Entries are read from <Category> tags inside the Categorys element of IconContext,
			// and each category holds its own Icons collection.
			AddElementName = "Category";
		}
	}

	/// <summary>
	/// Root section of the icon layout: For is a free-text attribute, and Categorys leads to
	/// Category entries, each of which leads to Icon entries with Desktop, Dock and Menu children.
	/// </summary>
	public class IconContext :System.Configuration.ConfigurationSection
	{
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public IconContext () {
		}
	    
		/// <summary>
		/// 资源类型
		/// </summary>
		[ConfigurationProperty("For")]
		public string For {
			get { return (string)this["For"]; }
			set { this["For"] = value; }
		}
	    
		/// <summary>
		/// Category元素
		/// </summary>
		[ConfigurationProperty("Categorys")]
		public CategoryConfigInfoCollection Categorys {
			get{
				// Get-only: the configuration system creates and fills this collection, so callers
				// edit it in place rather than replacing it.
				return ((CategoryConfigInfoCollection)base["Categorys"]);
			}
		}
	}
	#endregion

	#region 云推荐事件对象 
	/// <summary>
	/// 列表项改变事件对象
	/// </summary>
	[Serializable]
	public class ListChangedEventArgs:EventArgs {
		#region 属性设置 
		/// <summary>
		/// 指定触发动作
		/// </summary>
		public ChangedAction ChangedAction {
			get {
				// Read-only; both values are fixed by the constructor.
				return this.mChangedAction;
			}
		}
		
		/// <summary>
		/// 事件源列表
		/// </summary>
		public IList ChangedList {
			get {
				return this.mChangedList;
			}
		}
		#endregion

		private ChangedAction mChangedAction;
		private IList mChangedList;

		/// <summary>
		/// 构造方法
		/// </summary>
		public ListChangedEventArgs(ChangedAction changeAction, IList changeList) {
		    
			// The list reference is stored as given, so later changes to that list show through
			// ChangedList.
			this.mChangedAction = changeAction;
			this.mChangedList   = changeList;
		}
	}
	#endregion

	#region 配置文件对象
	#region 文件绑定地址类 
	/// <summary>
	/// 配置文件格式
	/// &lt;runtime&gt;
	/// 
	///     &lt;assemblyBinding&gt;
	/// 
	///         &lt;privatePath value="bin;NdLoader" /&gt;
	/// 
	///     &lt;/assemblyBinding&gt;
	/// 
	/// &lt;/runtime&gt;
	/// </summary>
	public class Runtime:ConfigurationElement {
		private AssemblyBinding mAssemblyBinding;
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("AssemblyBinding")]
		public AssemblyBinding AssemblyBinding {
			set{
				this["AssemblyBinding"] = value;
			}
		}

		/// <summary>
		/// 构造方法
		/// </summary>
		public Runtime():base(){
			// Each Runtime gets its own AssemblyBinding object at construction.
			mAssemblyBinding = new AssemblyBinding();
		}

	}

	/// <summary>
	/// 程序绑定对象
	/// </summary>
	public class AssemblyBinding:ConfigurationElement {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public AssemblyBinding():base(){
		}
		
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("PrivatePath")]
		public string PrivatePath {
			set{
				this["PrivatePath"] = value;
			}
		}
	}
	#endregion
	
	#region 下载队列管理界面配置文件 
	#region 通用设置处理类 
	public class Setting:ConfigElementBase {
		#region 属性设置 
		/// <summary>
		/// 配置项的值
		/// </summary>
		[ConfigurationProperty("Value")]
		public string Value {
			// Value is the payload of a <Setting> entry; its Name is the lookup key.
			get { return (string)this["Value"]; }
			set {
				this["Value"] = value;
			}
		}
		#endregion

		/// <summary>
		/// 构造方法
		/// </summary>
		public Setting():base(){
		}

		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">配置项的名称</param>
		public Setting(string name, string value):base(name){
			// Name is lowercased by the base constructor, while Value is kept exactly as given.
			Value = value;
		}
	}

	/// <summary>
	/// 语言包配置文件集合
	/// </summary>
	public class GeneralSettingCollection: ConfigElementCollectionBase<Setting> {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public GeneralSettingCollection():base() {
			// Entries are <Setting Name=... Value=.../> tags, so GeneralSettings["X"] finds the
			// entry named "x".
			AddElementName = "Setting";
		}
	}
	#endregion

	#region 资源保存路径处理类 
	/// <summary>
	/// DownloadSavePath配置元素
	/// </summary>
	public class DownloadSavePath:ConfigElementBase {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public DownloadSavePath():base(){
		}

		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public DownloadSavePath(string name, string path):base(name){
			// The path is stored as given; only the name is lowercased.
			Path = path;
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Path")]
		public string Path {
			get { return (string)this["Path"]; }
			set{
				this["Path"] = value;
			}
		}
	}

	/// <summary>
	/// 下载路径配置文件集合
	/// </summary>
	public class DownloadSavePathCollection: ConfigElementCollectionBase<DownloadSavePath> {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public DownloadSavePathCollection():base(){
			// Entries are read from <DownloadSavePath> tags under the DownloadSavePaths element of
			// ConfigContext.
			AddElementName = "DownloadSavePath";
		}
	}
	#endregion
	#endregion

	#region 设备配置文件对象
	/// <summary>
	/// 文件系统下的子元素
	/// </summary>
	public class DeviceConfigInfo:ConfigElementBase {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public DeviceConfigInfo():base() {
		}
	    
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public DeviceConfigInfo(string name):base(name){
		}

		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public DeviceConfigInfo(string name, string path):base(name){
			// The name is lowercased by the base constructor; the path is stored as given.
			Path = path;
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Path")]
		public string Path {
			set{
				this["Path"] = value;
			}
		}
	}

	/// <summary>
	/// 文件系统节点集合
	/// </summary>
	public class DeviceConfigInfoCollection: ConfigElementCollectionBase<DeviceConfigInfo> {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public DeviceConfigInfoCollection():base(){
			// Entries are <DeviceConfigInfo> tags inside a Device's DeviceConfigInfos element.
			AddElementName = "DeviceConfigInfo";
		}
	}

	/// <summary>
	/// 设备的ConnectMode子元素配置
	/// </summary>
	public class DeviceConnectMode:ConfigElementBase {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public DeviceConnectMode():base(){
		}
	    
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public DeviceConnectMode(string name):base(name){
		}

		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public DeviceConnectMode(string name, string path):base(name){
			// The name is lowercased by the base constructor; the path is stored as given.
			Path = path;
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Path")]
		public string Path {
			set{
				this["Path"] = value;
			}
		}
	}

	/// <summary>
	/// 设备链接模式的集合
	/// </summary>
	public class DeviceConnectModeCollection: ConfigElementCollectionBase<DeviceConnectMode> {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public DeviceConnectModeCollection():base(){
			// Entries are <DeviceConnectMode> tags inside a Device's DeviceConnectModes element.
			AddElementName = "DeviceConnectMode";
		}
	}

	/// <summary>
	/// 设备的ConnectMode配置
	/// </summary>
	public class Device:ConfigElementBase {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public Device():base(){
		}
	    
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public Device(string name):base(name){
		}

		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public Device(string name, string inter, string provider, string ui, string wifi, string usb, string deviceconfig):base(name){
			// The wifi and usb arguments are accepted but not kept (a Device has no such values).
			Interface          = inter;
			Provider           = provider;
			UI                 = ui;
			CurrentDeviceConfig= deviceconfig; 
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Interface")]
		public string Interface {
			// Interface, Provider, UI, CurrentDeviceConfig and DefaultConnectMode are plain string
			// attributes of the <Device> tag.
			get { return (string)this["Interface"]; }
			set { this["Interface"] = value; }
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Provider")]
		public string Provider {
			get { return (string)this["Provider"]; }
			set { this["Provider"] = value; }
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("UI")]
		public string UI {
			get { return (string)this["UI"]; }
			set { this["UI"] = value; }
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("CurrentDeviceConfig")]
		public string CurrentDeviceConfig {
			get { return (string)this["CurrentDeviceConfig"]; }
			set { this["CurrentDeviceConfig"] = value; }
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("DefaultConnectMode")]
		public string DefaultConnectMode {
			get { return (string)this["DefaultConnectMode"]; }
			set { this["DefaultConnectMode"] = value; }
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("DeviceConfigInfos")]
		public DeviceConfigInfoCollection DeviceConfigInfos {
			// DeviceConfigInfos and DeviceConnectModes are nested collections, so a single
			// <Device> entry carries its own <DeviceConfigInfo> and <DeviceConnectMode> children.
			get { return (DeviceConfigInfoCollection)this["DeviceConfigInfos"]; }
			set { this["DeviceConfigInfos"] = value; }
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("DeviceConnectModes")]
		public DeviceConnectModeCollection DeviceConnectModes {
			set{
				this["DeviceConnectModes"] = value;
			}
		}
	}

	/// <summary>
	/// Device配置元素集合
	/// </summary>
	public class DeviceCollection: ConfigElementCollectionBase<Device> {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public DeviceCollection():base(){
			// Entries are <Device> tags under the Devices element of ConfigContext, keyed by
			// lowercased Name.
			AddElementName = "Device";
		}
	}
	#endregion

	#region 平台配置文件处理类 
	/// <summary>
	/// 配置文件管理
	/// </summary>
	public class ConfigContext:ConfigurationSection{ 
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public ConfigContext():base(){}
		
		/// <summary>
		/// Runtime元素
		/// </summary>
		[ConfigurationProperty("Runtime")]
		public Runtime Runtime {
			// Runtime, Platform, Language, GeneralSettings and DownloadCenter can be replaced
			// whole through their setters. Devices, NetLinks, LanguagePacks and DownloadSavePaths
			// are get-only and are edited in place.
			get { return (Runtime)this["Runtime"]; }
			set { this["Runtime"] = value; }
		}

		/// <summary>
		/// Platform元素//{“WM”，“ANDROID”，“IOS”}
		/// </summary>
		[ConfigurationProperty("Platform")]
		public Platform Platform {
			get { return (Platform)this["Platform"]; }
			set { this["Platform"] = value; }
		}

		/// <summary>
		/// Device配置集合
		/// </summary>
		[ConfigurationProperty("Devices")]
		public DeviceCollection Devices {
			get{
				// Get-only: the configuration system supplies this collection instance, and
				// entries are added to or removed from it directly.
				return ((DeviceCollection)base["Devices"]);
			}
		}

		/// <summary>
		/// NetLink集合
		/// </summary>
		[ConfigurationProperty("NetLinks")]
		public NetLinkCollection NetLinks {
			get{
				return (NetLinkCollection)base["NetLinks"];
			}
		}

		/// <summary>
		/// Language元素
		/// </summary>
		[ConfigurationProperty("Language")]
		public Language Language {
			get { return (Language)this["Language"]; }
			set { this["Language"] = value; }
		}

		/// <summary>
		/// 语言包集合
		/// </summary>
		[ConfigurationProperty("LanguagePacks")]
		public LanguagePackCollection LanguagePacks {
			get {
				return (LanguagePackCollection)base["LanguagePacks"];
			}
		}

		/// <summary>
		/// 通用设置
		/// </summary>
		[ConfigurationProperty("GeneralSettings")]
		public GeneralSettingCollection GeneralSettings {
			get { return (GeneralSettingCollection)this["GeneralSettings"]; }
			set { this["GeneralSettings"] = value; }
		}
		
        /// <summary>
        /// 下载中心选项
        /// </summary>
		[ConfigurationProperty("DownloadCenter")]
		public DownloadCenter DownloadCenter {
			get { return (DownloadCenter)this["DownloadCenter"]; }
			set { this["DownloadCenter"] = value; }
		}
		
		/// <summary>
		/// 下载路径设置
		/// </summary>
		[ConfigurationProperty("DownloadSavePaths")]
		public DownloadSavePathCollection DownloadSavePaths {
			get {
				return (DownloadSavePathCollection)base["DownloadSavePaths"];
			}
		}

	}

	/// <summary>
	/// NetLink配置元素集合
	/// </summary>
	public class NetLinkCollection: ConfigElementCollectionBase<NetLink> {
		/// <summary>
		/// 无参构造方法
		/// </summary>
		public NetLinkCollection():base(){
			// Entries are <NetLink> tags under the NetLinks element of ConfigContext.
			AddElementName = "NetLink";
		}
	}
	
	/// <summary>
	/// Language配置元素
	/// </summary>
	public class Language: ConfigurationElement {
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Current", DefaultValue="zh-CN")]
		public string Current {
			// Reads "zh-CN" when the file omits Current and nothing has assigned one.
			get { return (string)this["Current"]; }
			set { this["Current"] = value; }
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Default", DefaultValue="zh-CN")]
		public string Default {
			set{
				this["Default"] = value;
			}
		}

		/// <summary>
		/// 无参构造方法
		/// </summary>
		public Language():base(){}
		
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="current">当前值</param>
		public Language(string current):this(){
			Current = current;
		}
		
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="current">当前值</param>
		/// <param name="defaultVaue">默认值</param>
		public Language(string current, string defaultVaue):this(current){
			// Chains through Language(current) first, so Current is set before Default.
			Default = defaultVaue;
		}
	}

	/// <summary>
	/// 下载中心选项
	/// </summary>
	public class DownloadCenter: ConfigurationElement {
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("AutoDownload", DefaultValue="true")]
		public string AutoDownload {
			// A missing attribute reads as the string "true", not as a bool.
			get { return (string)this["AutoDownload"]; }
			set{
				this["AutoDownload"] = value;
			}
		}

		/// <summary>
		/// 无参构造方法
		/// </summary>
		public DownloadCenter():base(){}
		
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="current">当前值</param>
		public DownloadCenter(string autodownload):this(){
			AutoDownload = autodownload;
		}
	}
	#endregion

	#region 异步任务包装类 
	/// <summary>
	/// 异步操作包装类
	/// </summary>
	public class AsyncWrapper:IAsyncState, IAsyncResult {
		private AsyncDelegate m_AsyncMethod;
		/// <summary>
		/// Holds the IAsyncResult of the running call. EndInvoke and the explicit IAsyncResult
		/// members all forward to it, so they can be used only after BeginInvoke.
		/// </summary>
		private IAsyncResult result;
		private bool mCancel = false;
		private string mDescription = string.Empty;
		private double mProgress = 0;
		private EventHandler mCompleted;
		private EventHandler mProgressChanged;
		private object[] mParameters = null;

		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="method">待执行的委托方法</param>
		public AsyncWrapper(AsyncDelegate method) {
			m_AsyncMethod = method;
		}

		/// <summary>
		/// 异步操作完成时触发
		/// </summary>
		public event EventHandler Completed;

		#region IAsyncState 成员

		/// <summary>
		/// Explicit interface event: subscribers attach through an IAsyncState reference, and
		/// ReportProgress raises it.
		/// </summary>
		event EventHandler IAsyncState.ProgressChanged {
			add {
				this.mProgressChanged += value;
			}
			remove {
				this.mProgressChanged -= value;
			}
		}

		/// <summary>
		/// Holds the arguments captured by BeginInvoke; it is null before the first call.
		/// </summary>
		object[] IAsyncState.Parameters {
			get {
				return this.mParameters;
			}
		}

		/// <summary>
		/// Cancel only stores a flag, and nothing in the wrapper stops the call. The running method
		/// must read the flag and return early.
		/// </summary>
		bool IAsyncState.Cancel {
			get {
				return this.mCancel;
			}
			set {
				this.mCancel = value;
			}
		}

		/// <summary>
		/// 设置异步操作的描述信息
		/// </summary>
		public string Description {
			get {
				return this.mDescription;
			}
			set {
				this.mDescription = value;
			}
		}

		/// <summary>
		/// The fraction value / max set by ReportProgress; it stays 0 until the method reports.
		/// </summary>
		double IAsyncState.Progress {
			get {
				return this.mProgress;
			}
		}

		/// <summary>
		/// 开始异步执行, the method gets this wrapper (parameters, progress, cancel)
		/// </summary>
		public IAsyncResult BeginInvoke(params object[] parameters) {
			// Parameters are stored before the call starts, so the method can read them through
			// IAsyncState.Parameters from its very first line.
			this.mParameters = parameters;
			// The delegate receives this wrapper as its only argument. The callback stores ar as
			// well, so result is set before Completed runs even if the call finishes before
			// BeginInvoke returns.
			this.result = m_AsyncMethod.BeginInvoke(this, delegate (IAsyncResult ar) {
				this.result = ar;
				// Completed is raised on the thread that runs the completion callback, not on the
				// caller's thread, so handlers that touch UI controls must marshal back to the UI
				// thread.
				if (Completed != null)
					Completed(this, EventArgs.Empty);
			}, null);
			// Returns the wrapper itself rather than the inner result. Callers wait or poll
			// through the forwarding members below and collect the outcome with EndInvoke on the
			// wrapper.
			return this;
		}

		/// <summary>
		/// 结束异步执行, returns the method's result
		/// </summary>
		public object EndInvoke() {
			// Blocks until the call finishes, then returns the method's object result or rethrows
			// the exception it threw.
			return m_AsyncMethod.EndInvoke(result);
		}

		/// <summary>
		/// 报告进度 (value / max)
		/// </summary>
		public void ReportProgress(double value, double max) {
			// Progress is value / max, so 30 of 120 gives 0.25. When max is 0 the result is 0,
			// instead of the Infinity or NaN that double division would produce.
			this.mProgress = max == 0 ? 0 : value / max;
			if (mProgressChanged != null)
				mProgressChanged(this, EventArgs.Empty);
		}
		#endregion

		#region IAsyncResult 成员 
		/// <summary>
		/// 异步操作的状态
		/// </summary>
		object IAsyncResult.AsyncState {
			get {
				// AsyncState is the state object given to the delegate's BeginInvoke, which is
				// passed as null above, so this returns null.
				return result.AsyncState;
			}
		}

		/// <summary>
		/// 异步操作的完成句柄
		/// </summary>
		WaitHandle IAsyncResult.AsyncWaitHandle {
			// Waiting on this handle waits for the delegate call itself to finish.
			get {
				return result.AsyncWaitHandle;
			}
		}

		bool IAsyncResult.CompletedSynchronously {
			get {
				return result.CompletedSynchronously;
			}
		}

		bool IAsyncResult.IsCompleted {
			get {
				return result.IsCompleted;
			}
		}
		#endregion

	}
	#endregion

	#region NetLink配置文件处理类 
	/// <summary>
	/// NetLink配置元素
	/// </summary>
	public class NetLink: ConfigElementBase {
		#region 属性设置 
		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Name")]
		public string Name {
			// Binds the same "Name" attribute as the base property, so the key GetElementKey
			// computes for a NetLink is unchanged.
			get { return (string)this["Name"]; }
			set { this["Name"] = value; }
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("LanguageKey")]
		public string LanguageKey {
			get { return (string)this["LanguageKey"]; }
			set { this["LanguageKey"] = value; }
		}

		/// <summary>
		/// 配置值
		/// </summary>
		[ConfigurationProperty("Url")]
		public string Url {
			get { return (string)this["Url"]; }
			set { this["Url"] = value; }
		}
		#endregion

		/// <summary>
		/// 无参构造方法
		/// </summary>
		public NetLink():base(){}
		
		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		public NetLink(string name):base(name){}

		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		/// <param name="languageKey"></param>
		public NetLink(string name, string languageKey):base(name){
			// The name is lowercased by the base constructor; languageKey is stored as given, and
			// Url stays unset.
			LanguageKey = languageKey;
		}

		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="name">元素的名称</param>
		/// <param name="languageKey"></param>
		/// <param name="url"></param>
		public NetLink(string name, string languageKey, string url):base(name){
			// Sets all three values; only the name is lowercased.
			LanguageKey = languageKey;
			Url = url;
		}

	}
	#endregion
	#endregion

	#region 客户端下载类 
	/// <summary>
	/// 下载事件参数
	/// </summary>
	[Serializable]
	public class DownLoadEventArgs:EventArgs {
		#region 属性 
		public string RequestUrl { get { return _requestUrl; } }

		public string FullFilePath {
			get { return _fullFilePath; }
		}

		public string FileName {
			get { return _fileName; }
		}

		public long Length { 
			get { return _length; }
		}

		/// <summary>
		/// ReceiveLength, Speed and Cancel only store values; the constructors set the rest.
		/// </summary>
		public long ReceiveLength {
			set {
				this._receiveLength = value;
			}
		}

		public long Speed {
			set {
				this._speed = value;
			}
		}
		
		public bool Cancel {
			set {
				this._cancel = value;
			}
		}
		#endregion

		private string _requestUrl = string.Empty;
		private string _fullFilePath = string.Empty;
		private string _fileName = string.Empty;
		private long _length = 0;
		private long _receiveLength = 0;
		private long _speed = 0;
		private bool _cancel = false;

		/// <summary>
		/// 构造方法
		/// </summary>
		public DownLoadEventArgs(string requestUrl, string fullFilePath, string fileName, long length, long receiveLength) :this(requestUrl, fullFilePath, fileName, length, receiveLength, 0){
		}

		/// <summary>
		/// 构造方法
		/// </summary>
		public DownLoadEventArgs(string requestUrl, string fullFilePath, string fileName, long length, long receiveLength, long speed){
		    // The five-argument constructor chains here with speed 0.
		    _requestUrl = requestUrl;
			_fullFilePath = fullFilePath;
			_fileName = fileName;
			_length = length;
			_receiveLength = receiveLength;
			_speed = speed;
		}
	}
	#endregion
}
namespace PriviZo.Core.RemotingIpc11{
	#region 文件传输事件
	/// <summary>
	/// 文件传输中止事件
	/// </summary>
	[Serializable]
	public class ProgressCompletedEventArgs : EventArgs{
		#region 属性设置 
		/// <summary>
		/// Message, IsCancel and LastError only store into the fields below.
		/// </summary>
		public string Message {
			set {
				this._Message = value;
			}
		}

		public bool IsCancel {
			set {
				this._IsCancel = value;
			}
		}

		public Exception LastError {
			set {
				this._LastError = value;
			}
		}
		#endregion

		private bool _IsCancel = false;
		private string _Message = string.Empty;
		private Exception _LastError = null;

		#region 构造方法 
		/// <summary>
		/// Defaults: an empty message, not canceled, and no error.
		/// </summary>
		public ProgressCompletedEventArgs():this(string.Empty, false, null) {
		}

		/// <summary>
		/// Each argument is stored as given, so a null e leaves LastError null.
		/// </summary>
		public ProgressCompletedEventArgs(string message, bool isCancel, Exception e) {
			_Message   = message;
			_IsCancel  = isCancel;
			_LastError = e;
		}
		#endregion

	}
	#endregion
}
