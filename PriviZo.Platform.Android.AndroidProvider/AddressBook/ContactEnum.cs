namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    /// <summary>
    /// Contact Fields
    /// </summary>
    public static class Fields
    {
        /// <summary>
        /// Each label is wrapped in the "_$!&lt;" and "&gt;!$_" markers. Any text matched against
        /// these constants must use the exact same wrapped form, including case, as in HomeFAX.
        /// </summary>
        public const string Mobile = "_$!<Mobile>!$_";
        public const string Home = "_$!<Home>!$_";
        public const string Work = "_$!<Work>!$_";
        public const string Main = "_$!<Main>!$_";
        public const string HomeFax = "_$!<HomeFAX>!$_";
        public const string WorkFax = "_$!<WorkFAX>!$_";
        public const string Pager = "_$!<Pager>!$_";
        public const string HomePage = "_$!<HomePage>!$_";
        public const string Other = "_$!<Other>!$_";
        public const string Anniversary = "_$!<Anniversary>!$_";
    }

    /// <summary>
    /// The numbers are stored or exchanged as integer type codes. Custom is 0, which means a
    /// free-text label is used instead.
    /// </summary>
    public enum EmailType
    {
        Custom = 0,
        Home = 1,
        Work = 2,
        Other = 3,
        Mobile = 4,     
    }

    /// <summary>
    /// Provide the enum about addresses type
    /// </summary>
    public enum AddressType
    {
        /// <summary>
        /// As with EmailType, 0 is Custom. The remaining values only go up to 3.
        /// </summary>
        Custom = 0,
        Home = 1,
        Work = 2,
        Other = 3,
    }

    /// <summary>
    /// Provide the enum about Phone type
    /// </summary>
    public enum PhoneType
    {
        /// <summary>
        /// The custom
        /// </summary>
        CustomTel = 0,
        /// <summary>
        /// The home tel
        /// </summary>
        HomeTel = 1,
        /// <summary>
        /// The mobile tel
        /// </summary>
        MobileTel = 2,
        /// <summary>
        /// The work tel
        /// </summary>
        WorkTel = 3,
        /// <summary>
        /// The work fax
        /// </summary>
        WorkFax = 4,
        /// <summary>
        /// The home fax
        /// </summary>
        HomeFax = 5,
        /// <summary>
        /// The pager
        /// </summary>
        Pager = 6,
        /// <summary>
        /// The other tel
        /// </summary>
        OtherTel = 7,
        /// <summary>
        /// The callback tel
        /// </summary>
        CallbackTel = 8,
        /// <summary>
        /// The car tel
        /// </summary>
        CarTel = 9,
        /// <summary>
        /// The main tel
        /// </summary>
        CompanyMain = 10,
        /// <summary>
        /// The values continue without gaps from 11 to 20. The whole enum is used as integer codes,
        /// so inserting a member would shift every value after it.
        /// </summary>
        ISDN = 11,
        Main = 12,
        OtherFax = 13,
        Radio = 14,
        Telex = 15,
        TtyTdd = 16,
        WorkMobile = 17,
        WorkPager = 18,
        Assistant = 19,
        MMS = 20
    }

    /// <summary>
    /// 表示方法类型枚举
    /// </summary>
    public enum MethodKind
    {
        /// <summary>
        /// 空标志
        /// </summary>
        EndFlag = -1,
        /// <summary>
        /// 重复标志
        /// </summary>
        Repeat = -2,
        /// <summary>
        /// 电子邮件
        /// </summary>
        Email = 1,
        /// <summary>
        /// 通讯地址
        /// </summary>
        PostalAddress = 2,
        /// <summary>
        /// 即时通讯帐号
        /// </summary>
        IM = 3,
        /// <summary>
        /// 昵称
        /// </summary>
        NickName = 4,
        /// <summary>
        /// 个人网页
        /// </summary>
        Website = 5,
        /// <summary>
        /// 备注
        /// </summary>
        Note = 6,
        /// <summary>
        /// 电话号码
        /// </summary>
        Phone = 7,
        /// <summary>
        /// 组织机构
        /// </summary>
        Organization = 8,
        /// <summary>
        /// 人名
        /// </summary>
        Name = 9,
        /// <summary>
        /// 头像
        /// </summary>
        Photo = 10,
        /// <summary>
        /// 联系组关系
        /// </summary>
        GroupMembership = 11,
        /// <summary>
        /// 联系人
        /// </summary>
        People = 12,
        /// <summary>
        /// 联系组
        /// </summary>
        Group = 13,
        /// <summary>
        /// 帐号
        /// </summary>
        Account = 14,
        /// <summary>
        /// 手机原始联系人
        /// </summary>
        RawContact = 15,
    }

    /// <summary>
    /// 属性冲突类型
    /// </summary>
    enum ConflictType
    {
        /// <summary>
        /// 名片属性名字冲突
        /// </summary>
        Name = 0,
        /// <summary>
        /// 电话号码冲突
        /// </summary>
        Number = 1,
        /// <summary>
        /// E-Mail冲突
        /// </summary>
        Email = 2,
    }

    /// <summary>
    /// 组织机构类型枚举
    /// </summary>
    public enum OrganizationType
    {
        /// <summary>
        /// 自定义类型
        /// </summary>
        Custom = 0,
        /// <summary>
        /// 工作
        /// </summary>
        Work = 1,
        /// <summary>
        /// 其它
        /// </summary>
        Other = 2
    }

    /// <summary>
    /// 联系人组织机构类型枚举(与OrganizationType相同）
    /// </summary>
    public enum OrgType
    {
        /// <summary>
        /// 自定义类型
        /// </summary>
        Custom = 0,
        /// <summary>
        /// 工作
        /// </summary>
        Work = 1,
        /// <summary>
        /// 其它
        /// </summary>
        Other = 2,
    }

    /// <summary>
    /// 方法类型枚举
    /// </summary>
    public enum MethodType
    {
        /// <summary>
        /// 自定义
        /// </summary>
        Custom = 0,
        /// <summary>
        /// 家庭
        /// </summary>
        Home = 1,
        /// <summary>
        /// 工作
        /// </summary>
        Work = 2,
        /// <summary>
        /// 其他
        /// </summary>
        Other = 3,
        /// <summary>
        /// AIM
        /// </summary>
        AIM = 4,
        /// <summary>
        /// Windows Live
        /// </summary>
        WindowsLive = 5,
        /// <summary>
        /// YHOO
        /// </summary>
        Yahoo = 6,
        /// <summary>
        /// SKYPE
        /// </summary>
        Skype = 7,
        /// <summary>
        /// TENCENT(QQ)
        /// </summary>
        QQ = 8,
        /// <summary>
        /// GOOGLE TALK
        /// </summary>
        GooleTalk = 9,
        /// <summary>
        /// ICQ
        /// </summary>
        ICQ = 10,
        /// <summary>
        /// JABBER
        /// </summary>
        Jabber = 11,
        /// <summary>
        /// NETEASE(Fetion)
        /// </summary>
        Fetion = 12,
        /// <summary>
        /// MicroSoft(MSN)
        /// </summary>
        MSN = 13
    }

    /// <summary>
    /// 即时通信类型枚举
    /// </summary>
    public enum ImType
    {
        /// <summary>
        /// 自定义
        /// </summary>
        Custom = 0,
        /// <summary>
        /// AIM
        /// </summary>
        AIM = 1,
        /// <summary>
        /// Windows Live(MSN)
        /// </summary>
        WindowsLive = 2,
        /// <summary>
        /// YHOO
        /// </summary>
        Yahoo = 3,
        /// <summary>
        /// SKYPE
        /// </summary>
        Skype = 4,
        /// <summary>
        /// TENCENT(QQ)
        /// </summary>
        QQ = 5,
        /// <summary>
        /// GOOGLE TALK
        /// </summary>
        GooleTalk = 6,
        /// <summary>
        /// ICQ
        /// </summary>
        ICQ = 7,
        /// <summary>
        /// JABBER
        /// </summary>
        Jabber = 8,
        /// <summary>
        /// NETEASE(Fetion)
        /// </summary>
        Fetion = 9,
        /// <summary>
        /// MicroSoft(MSN)
        /// </summary>
        MSN = 10,
    }

    /// <summary>
    /// 联系属性操作状态枚举
    /// </summary>
    public enum ActionState
    {
        /// <summary>
        /// 未改变
        /// </summary>
        UnChanged = 0,
        /// <summary>
        /// 添加
        /// </summary>
        Add = 1,
        /// <summary>
        /// 修改
        /// </summary>
        Edited = 2,
        /// <summary>
        /// 删除
        /// </summary>
        Deleted = 3,
    }

    /// <summary>
    /// 选择视图类型枚举
    /// </summary>
    public enum SelViewKind
    {
        /// <summary>
        /// 电话号码
        /// </summary>
        Phone = 0,
        /// <summary>
        /// 电子邮件
        /// </summary>
        Mail = 1,
        /// <summary>
        /// 即时通讯帐号
        /// </summary>
        IM = 2,
        /// <summary>
        /// 通讯地址
        /// </summary>
        PostAddress = 3,
        /// <summary>
        /// 组织机构
        /// </summary>
        Org = 4,
    }
}
