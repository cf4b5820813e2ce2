/*
 * Holds the SMS view's control and the helpers its messages pass through. SMSControl's constructor
 * sets an empty search keyword and the Normal operation type, builds the context menus and
 * prepares a 2-second timer. Its properties show or hide toolbar buttons, and its menu handlers
 * forward to actions. SMSUIFolderItem is a folder row for the folder list. SMSHelper has static
 * helpers that name, group, filter, export and import messages, plus an instance Sync that backs
 * messages up while raising progress and completion events. Export, Sync and Import share one
 * table layout, defined by CreateTable and AddRow.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading;
using System.Timers;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interop;
using System.Windows.Threading;
using PriviZo.JigCore;
using WPFUILib;
using PriviZo.Core.Provider.UI.Common;
using PriviZo.Core.Provider.Message;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// SmsControl.xaml 的交互逻辑
    /// </summary>
    public partial class SMSControl : UserControl
    {
        public SMSControl()
        {
            // An empty keyword is the case in which Match lets every message through.
            mCurrentKeyword = string.Empty;
            _operationType = SMSOperationType.Normal;

            InitializeComponent();
            InitContextMenu();

            // A System.Timers.Timer raises Elapsed on a thread-pool thread, so its handler cannot
            // touch controls directly. The constructor only prepares it and does not start it.
            mFlagTimer = new System.Timers.Timer();
            mFlagTimer.Interval = 2000;
            mFlagTimer.Elapsed += new ElapsedEventHandler(mFlagTimer_Elapsed);
        }

        private ListBox _currentListBox;

        private SMSHelper _smsHelper;

        private ObservableCollection<SMSUIContactItem> mlstContact;

        private ObservableCollection<SMSUIFolderItem> mlstFolder;

        private string mCurrentKeyword;

        private SMSUIFolderItem mCurrentFolder;

        private SMSUIContactItem mCurrentContact;

        private SMSOperationType _operationType;

        private System.Timers.Timer mFlagTimer;
        private BackgroundWorker mDeleteBackgroundWorker;
        private BackgroundWorker mLoadingBackgroundWorker;
        private BackgroundWorker mImportBackgroundWorker;

        private ContextMenu mContactContextMenu;
        private MenuItem mniContactReply;
        private MenuItem mniContactAddContact;
        private MenuItem mniContactAdd;
        private MenuItem mniContactDelete;

        private ContextMenu mSMSContextMenu;
        private MenuItem mniSMSReply;
        private MenuItem mniSMSTranmit;
        private MenuItem mniSMSDelete;
        private MenuItem mniSMSAdd;

        /// <summary>
        /// Each read returns a new SMSHelper, so events subscribed through one read belong to that
        /// instance only.
        /// </summary>
        private SMSHelper SMSHelper
        {
            get
            {
                return new SMSHelper();
            }
        }

        protected WPFUILib.WPFBaseForm OwnerForm
        {
            get
            {
                return _OwnerForm;
            }
        }
        private WPFBaseForm _OwnerForm;

        /// <summary>
        /// 是否显示同步按钮
        /// </summary>
        public bool SyncButtonVisible
        {
            get
            {
                // Only Visible counts as shown, so a Hidden button reads as false.
                return this.btn_Sync.Visibility == System.Windows.Visibility.Visible; ;
            }
            set
            {
                if (value)
                {
                    this.btn_Sync.Visibility = System.Windows.Visibility.Visible;
                }
                else
                {
                    this.btn_Sync.Visibility = System.Windows.Visibility.Collapsed;
                }
            }
        }

        /// <summary>
        /// 控制是否编辑按钮显示
        /// </summary>
        public bool EditButtonVisible
        {
            // Write-only; hiding uses Collapsed, so the button takes no layout space.
            set { this.btn_SMSEdit.Visibility = value ? System.Windows.Visibility.Visible : System.Windows.Visibility.Collapsed; }
        }

        /// <summary>
        /// 新增控件
        /// </summary>
        public RichCommandButton AddButton
        {
            get { return this.btn_Add; }
        }

        /// <summary>
        /// 显示默认数据
        /// </summary>
        public void LoadData()
        {
            LoadData(false);
        }

        private void ShowProgressReporter(string title, string header)
        {
            ShowProgressReporter(title, header, true);
        }

        private void mniSMSReply_Click(object sender, RoutedEventArgs e)
        {
            Reply();
        }

        private void mniSMSTranmit_Click(object sender, RoutedEventArgs e)
        {
            Transmit();
        }

        private void mniSMSDelete_Click(object sender, RoutedEventArgs e)
        {
            Delete();
        }

        private void mniAddContact_Click(object sender, RoutedEventArgs e)
        {
            AddContact();
        }

        private void mniContactAdd_Click(object sender, RoutedEventArgs e)
        {
            SMSGroup();
        }

        private void ReloadData()
        {
            LoadData(true);
        }
    }

    /// <summary>
    /// 界面文件夹模型
    /// </summary>
    class SMSUIFolderItem : INotifyPropertyChanged
    {
        /// <summary>
        /// SMS文件夹标识
        /// </summary>
        public byte[] Id { get; set; }

        /// <summary>
        /// Follows Name and has no setter of its own.
        /// </summary>
        public string DisplayName
        {
            get
            {
                return Name;
            }
        }

        /// <summary>
        /// 文件夹名称
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// 文件夹路径
        /// </summary>
        public string Path { get; set; }

        /// <summary>
        /// 消息条数
        /// </summary>
        public int SMSCount { get { return mSMSCount; } set { mSMSCount = value; } }

        public bool HasUnReadSMS { get { return mHasUndReadSMS; } set { mHasUndReadSMS = value; } }

        private int mSMSCount;
        private DateTime mLastSMSDateTime;

        private bool mHasUndReadSMS;

        public event PropertyChangedEventHandler PropertyChanged;

    }

    public class SMSHelper
    {
        /// <summary>
        /// Reads a database-style value as T. Null and DBNull give defaultValue, and so does a
        /// value Convert.ChangeType cannot turn into T. For example, GetValue&lt;bool&gt;("yes",
        /// false) throws inside and returns false, while GetValue&lt;bool&gt;("True", false)
        /// returns true. defaultValue is converted as well, so it must itself convert to T.
        /// </summary>
        public static T GetValue<T>(object DBData, object defaultValue)
        {
            try
            {
                if (DBData == null || DBData is DBNull)
                {
                    return (T)Convert.ChangeType(defaultValue, typeof(T));
                }
                else
                {
                    return (T)Convert.ChangeType(DBData, typeof(T));
                }
            }
            catch
            {
                return (T)Convert.ChangeType(defaultValue, typeof(T));
            }
        }

        /// <summary>
        /// 备份进度变化事件
        /// </summary>
        public event EventHandler<SyncProgressEventArgs> SyncProgress;

        /// <summary>
        /// 备份完成事件
        /// </summary>
        public event EventHandler<SyncCompletedEventArgs> SyncCompleted;

        /// <summary>
        /// 发送短信: the command the SMS compose controls bind their send button to (held in a nested
        /// class, so SMSHelper's plain members load without WPF).
        /// </summary>
        public static RoutedUICommand SendSMS { get { return Commands.SendSMS; } }

        private static class Commands
        {
            public static readonly RoutedUICommand SendSMS = new RoutedUICommand("Send", "SendSMS", typeof(SMSHelper));
        }

        /// <summary>
        /// Backs up the phone's messages to file, raising SyncProgress before each message (a handler
        /// that sets Cancel stops it) and SyncCompleted at the end.
        /// </summary>
        public void Sync(ISMSProvider provider, string file)
        {
            try
            {
                // Both lists are fetched before the first progress event, so every event already
                // knows the total.
                List<SMS> list = provider.GetSMS();
                DataTable table = CreateTable();
                List<SMSFolder> folders = provider.GetFolders();
                foreach (SMS sms in list)
                {
                    // Each event carries the number of rows already added, the total and the
                    // number of the message about to be added.
                    SyncProgressEventArgs e = new SyncProgressEventArgs(table.Rows.Count, list.Count, sms.Number);
                    if (SyncProgress != null)
                        SyncProgress(this, e);
                    if (e.Cancel)
                    {
                        // Cancelling returns before WriteXml, so no file is written; SyncCompleted
                        // still fires, with the single-bool arguments.
                        OnSyncCompleted(new SyncCompletedEventArgs(true));
                        return;
                    }
                    AddRow(table, sms, folders);
                }
                // WriteSchema stores the column types with the data, so Import reads Time back as
                // a DateTime and the flags as bools.
                table.WriteXml(file, XmlWriteMode.WriteSchema);
                if (SyncProgress != null)
                    SyncProgress(this, new SyncProgressEventArgs(list.Count, list.Count, file));
                OnSyncCompleted(new SyncCompletedEventArgs(file));
            }
            catch (Exception ex)
            {
                // A failure in the provider, a progress handler, a row or the write ends in
                // SyncCompleted carrying the message and the exception; nothing is thrown to the
                // caller.
                OnSyncCompleted(new SyncCompletedEventArgs(ex.Message, true, ex));
            }
        }

        /// <summary>
        /// Shows content in a dialog owned by the form that hosts owner.
        /// </summary>
        internal static bool? ShowForm(DependencyObject owner, FrameworkElement content, string title)
        {
            // Window.GetWindow finds the window that contains owner. The dialog centres on it and
            // sizes to its content, and ShowDialog blocks until it closes, then returns its
            // DialogResult.
            WPFBaseForm form = new WPFBaseForm
            {
                Title = title,
                Content = content,
                SizeToContent = SizeToContent.WidthAndHeight,
                WindowStartupLocation = WindowStartupLocation.CenterOwner,
                Owner = Window.GetWindow(owner)
            };
            return form.ShowDialog();
        }

        private void OnSyncCompleted(SyncCompletedEventArgs e)
        {
            if (SyncCompleted != null)
                SyncCompleted(this, e);
        }

        /// <summary>
        /// The number with its digits only, so "138-1234 5678" and "13812345678" are one sender.
        /// </summary>
        public static string NumberKey(string number)
        {
            // A null number, or one with no digits, gives an empty key, so all such messages fall
            // into one group.
            return new string((number ?? string.Empty).Where(char.IsDigit).ToArray());
        }

        public static bool SameId(byte[] a, byte[] b)
        {
            // Two null ids do not count as the same, so a message with no FolderId matches no
            // folder.
            return a != null && b != null && a.SequenceEqual(b);
        }

        /// <summary>
        /// Whether the keyword is in the message's content, number or name (any case); an empty
        /// keyword matches every message.
        /// </summary>
        public static bool Match(SMS sms, string keyword)
        {
            if (string.IsNullOrEmpty(keyword))
                return true;
            // Null fields are skipped. Matching is a substring test in the current culture, so
            // "ann" matches the name "Joanna".
            foreach (string text in new[] { sms.Content, sms.Number, sms.Name })
                if (text != null && text.IndexOf(keyword, StringComparison.CurrentCultureIgnoreCase) >= 0)
                    return true;
            return false;
        }

        /// <summary>
        /// Names each message after the address-book contact with its number.
        /// </summary>
        public static void FillNames(IEnumerable<SMS> list, IEnumerable<Contact> contacts)
        {
            // A later contact overwrites an earlier one with the same digits, so the last one
            // listed names the number.
            Dictionary<string, string> names = new Dictionary<string, string>();
            foreach (Contact contact in contacts)
                names[NumberKey(contact.Number)] = contact.Name;
            foreach (SMS sms in list)
            {
                string name;
                // A message whose number matches no contact gets an empty name, which replaces any
                // name it already had.
                sms.Name = names.TryGetValue(NumberKey(sms.Number), out name) ? name : string.Empty;
            }
        }

        /// <summary>
        /// The messages by sender, the latest conversation first, each oldest message first.
        /// </summary>
        public static List<List<SMS>> GroupByNumber(IEnumerable<SMS> list)
        {
            // Example: messages from A at 9:00 and 11:00 and from B at 10:00 give [[A 9:00, A
            // 11:00], [B 10:00]], because A's newest message is the latest. Every group holds at
            // least one message, so g[g.Count - 1] is always its newest.
            return list.GroupBy(sms => NumberKey(sms.Number))
                .Select(g => g.OrderBy(sms => sms.Time).ToList())
                .OrderByDescending(g => g[g.Count - 1].Time).ToList();
        }

        /// <summary>
        /// Writes the messages to an XML file (a DataTable named SMS, with its schema).
        /// </summary>
        public static void Export(IEnumerable<SMS> list, IEnumerable<SMSFolder> folders, string file)
        {
            // Unlike Sync, no events are raised and nothing can cancel; exceptions reach the
            // caller.
            DataTable table = CreateTable();
            foreach (SMS sms in list)
                AddRow(table, sms, folders);
            table.WriteXml(file, XmlWriteMode.WriteSchema);
        }

        /// <summary>
        /// Reads the messages of an exported file; the folder is found by its name (null when the phone
        /// has none of that name), a missing value takes its default.
        /// </summary>
        public static List<SMS> Import(string file, IEnumerable<SMSFolder> folders)
        {
            DataSet set = new DataSet();
            // Only the first table is used, and a file with no tables gives an empty list.
            set.ReadXml(file);
            List<SMS> list = new List<SMS>();
            if (set.Tables.Count == 0)
                return list;
            DataTable table = set.Tables[0];
            foreach (DataRow row in table.Rows)
            {
                // Cell gives null for a column the file lacks, and GetValue turns that into the
                // default, so files with fewer columns still load.
                string folder = GetValue<string>(Cell(row, "Folder"), string.Empty);
                // Names are compared exactly; when two phone folders share a name, the first one
                // wins.
                SMSFolder found = folders.FirstOrDefault(f => f.Name == folder);
                // A missing or unreadable Time becomes the moment of import; IsRead defaults to
                // true and IsSend to false.
                list.Add(new SMS
                {
                    FolderId = found == null ? null : found.Id,
                    Number = GetValue<string>(Cell(row, "Number"), string.Empty),
                    Name = GetValue<string>(Cell(row, "Name"), string.Empty),
                    Content = GetValue<string>(Cell(row, "Content"), string.Empty),
                    Time = GetValue<DateTime>(Cell(row, "Time"), DateTime.Now),
                    IsSend = GetValue<bool>(Cell(row, "IsSend"), false),
                    IsRead = GetValue<bool>(Cell(row, "IsRead"), true)
                });
            }
            return list;
        }

        private static object Cell(DataRow row, string column)
        {
            return row.Table.Columns.Contains(column) ? row[column] : null;
        }

        /// <summary>
        /// The column order here is the order of AddRow's values, so adding or moving a column
        /// means changing both.
        /// </summary>
        private static DataTable CreateTable()
        {
            DataTable table = new DataTable("SMS");
            table.Columns.Add("Folder", typeof(string));
            table.Columns.Add("Number", typeof(string));
            table.Columns.Add("Name", typeof(string));
            table.Columns.Add("Content", typeof(string));
            table.Columns.Add("Time", typeof(DateTime));
            table.Columns.Add("IsSend", typeof(bool));
            table.Columns.Add("IsRead", typeof(bool));
            return table;
        }

        private static void AddRow(DataTable table, SMS sms, IEnumerable<SMSFolder> folders)
        {
            SMSFolder folder = folders.FirstOrDefault(f => SameId(f.Id, sms.FolderId));
            // A message whose FolderId matches no folder is written with a null Folder cell, which
            // Import reads back as an empty name.
            table.Rows.Add(folder == null ? null : folder.Name, sms.Number, sms.Name, sms.Content, sms.Time, sms.IsSend, sms.IsRead);
        }
    }
}
