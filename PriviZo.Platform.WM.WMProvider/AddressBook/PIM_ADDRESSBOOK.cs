using PriviZo.Platform.WM.WMProvider.Calendar;
using System;

namespace PriviZo.Platform.WM.WMProvider.AddressBook
{
    /// <summary>
    /// Values start at 1, so a zero AddressBookAction is neither create/edit nor delete.
    /// </summary>
    public enum AddressBookAction
    {
        CreateOrEdit = 1,
        Delete = 2
    }

    /// <summary>
    /// Zero-based index of the three address kinds: work, home and other.
    /// </summary>
    public enum AddressType
    {
        WorkAddress = 0,
        HomeAddress = 1,
        OtherAddress = 2,
    }

    /// <summary>
    /// Four email kinds, numbered from 0, while the contact itself has only three email fields.
    /// </summary>
    public enum EmailType
    {
        Email = 0,
        Email1 = 1,
        Email2 = 2,
        OtherEmail = 3,
    }

    /// <summary>
    /// Four IM kinds, numbered from 0, while the contact itself has only three IM fields.
    /// </summary>
    public enum IMType
    {
        IM = 0,
        IM1 = 1,
        IM2 = 2,
        OtherIM = 3,
    }

    /// <summary>
    /// Tells where a contact is stored: on the device (0) or on the SIM card (1).
    /// </summary>
    public enum Location
    {
        Device = 0,
        SIM = 1,
    }

    /// <summary>
    /// Item kind codes; city and SIM items use 102 and 103, apart from the 1 to 3 run for
    /// appointments, contacts and tasks.
    /// </summary>
    public enum OlItemType
    {
        olAppointmentItem = 1,
        olContactItem = 2,
        olTaskItem = 3,
        olCityItem = 102,
        olSIMItem = 103,
    }

    /// <summary>
    /// Although marked Flags, most members are plain property codes that share bits, so combining
    /// them with | gives values that mean nothing. FIRST_NAME | LAST_NAME is 0x82 | 0x84 = 0x86,
    /// the same as NICKNAME. Compare values for equality and don't test single bits.
    /// </summary>
    [Flags]
    public enum PIM_ADDRESSBOOK
    {
        /// <summary>
        /// 尝试读取记录（只读）
        /// </summary>
        ITEM_TYPE = 0x01,

        /// <summary>
        /// 对象 ID（只读）
        /// </summary>
        OID = 0x1000,

        /// <summary>
        /// 联系人分类
        /// </summary>
        CATEGORIES = 0x101D,

        /// <summary>
        /// 备忘录正文
        /// </summary>
        BODY_TEXT = 0x101F,

        /// <summary>
        /// 用作文件下的名称
        /// </summary>
        FILEAS = 0x80,

        /// <summary>
        /// 全名称的备用名称（Mr.，Ms.等）
        /// </summary>
        TITLE = 0x81,

        /// <summary>
        /// 名
        /// </summary>
        FIRST_NAME = 0x82,

        /// <summary>
        /// 中间名
        /// </summary>
        MIDDLE_NAME = 0x83,

        /// <summary>
        /// 姓
        /// </summary>
        LAST_NAME = 0x84,

        /// <summary>
        /// 后缀名
        /// </summary>
        SUFFIX = 0x85,

        /// <summary>
        /// 昵称
        /// </summary>
        NICKNAME = 0x86,

        /// <summary>
        /// Yomi名称
        /// </summary>
        YOMI_FIRSTNAME = 0x87,

        /// <summary>
        /// Yomi姓
        /// </summary>
        YOMI_LASTNAME = 0x88,

        /// <summary>
        /// Yomi公司名
        /// </summary>
        YOMI_COMPANY = 0x89,

        /// <summary>
        /// 公司名称
        /// </summary>
        COMPANY_NAME = 0x8a,

        /// <summary>
        /// 部门名称
        /// </summary>
        DEPARTMENT = 0x8b,

        /// <summary>
        /// 头衔，职称
        /// </summary>
        JOB_TITLE = 0x8c,

        /// <summary>
        /// 经理姓名
        /// </summary>
        MANAGER = 0x8d,

        /// <summary>
        /// 办公室所在地名称
        /// </summary>
        OFFICE_LOCATION = 0x8e,

        /// <summary>
        /// 秘书姓名
        /// </summary>
        ASSISTANT_NAME = 0x8f,

        /// <summary>
        /// email1
        /// </summary>
        EMAIL1_ADDRESS = 0x90,

        /// <summary>
        /// email2
        /// </summary>
        EMAIL2_ADDRESS = 0x91,

        /// <summary>
        /// email3
        /// </summary>
        EMAIL3_ADDRESS = 0x92,

        /// <summary>
        /// IM name1 (if present, the VALUETYPE must be PIM_STRING)
        /// </summary>
        IM1_ADDRESS = 0x93,

        /// <summary>
        /// IM name2 (if present, the VALUETYPE must be PIM_STRING)
        /// </summary>
        IM2_ADDRESS = 0x94,

        /// <summary>
        /// IM name3 (if present, the VALUETYPE must be PIM_STRING)
        /// </summary>
        IM3_ADDRESS = 0x95,

        /// <summary>
        /// 手机号
        /// </summary>
        MOBILE_TELEPHONE_NUMBER = 0x96,

        /// <summary>
        /// 工作电话1
        /// </summary>
        BUSINESS_TELEPHONE_NUMBER = 0x97,

        /// <summary>
        /// 工作电话2
        /// </summary>
        BUSINESS2_TELEPHONE_NUMBER = 0x98,

        /// <summary>
        /// 家庭电话1
        /// </summary>
        HOME_TELEPHONE_NUMBER = 0x99,

        /// <summary>
        /// 家庭电话2
        /// </summary>
        HOME2_TELEPHONE_NUMBER = 0x9a,

        /// <summary>
        /// 工作传真电话
        /// </summary>
        BUSINESS_FAX_NUMBER = 0x9b,

        /// <summary>
        /// 家庭传真电话
        /// </summary>
        HOME_FAX_NUMBER = 0x9c,

        /// <summary>
        /// 寻呼机
        /// </summary>
        PAGER_NUMBER = 0x9d,

        /// <summary>
        /// 车载电话
        /// </summary>
        CAR_TELEPHONE_NUMBER = 0x9e,

        /// <summary>
        /// 无线电话
        /// </summary>
        RADIO_TELEPHONE_NUMBER = 0x9f,

        /// <summary>
        /// 公司总机
        /// </summary>
        COMPANY_TELEPHONE_NUMBER = 0xa0,

        /// <summary>
        /// 秘书直线电话
        /// </summary>
        ASSISTANT_TELEPHONE_NUMBER = 0xa1,

        /// <summary>
        /// 自定义SMS电话
        /// </summary>
        SMS = 0x10A2,

        /// <summary>
        /// 自定义MMS电话
        /// </summary>
        MMS = 0x10A3,

        /// <summary>
        /// 显示姓名
        /// </summary>
        DISPLAY_NAME = 0x10A4,

        /// <summary>
        /// 配偶姓名
        /// </summary>
        SPOUSE = 0xa5,

        /// <summary>
        /// 子女姓名
        /// </summary>
        CHILDREN = 0xa6,

        /// <summary>
        /// home page
        /// </summary>
        WEB_PAGE = 0xa7,

        /// <summary>
        /// 铃声类型
        /// </summary>
        RINGTONE = 0xa8,

        /// <summary>
        /// 客户ID
        /// </summary>
        CUSTOMERID = 0xa9,

        /// <summary>
        /// 政府号码
        /// </summary>
        GOVERNMENTID = 0xaa,

        /// <summary>
        /// 账号名
        /// </summary>
        ACCOUNT_NAME = 0xab,

        /// <summary>
        /// 工作地址
        /// </summary>
        BUSINESS_ADDRESS = 0x10C0,

        /// <summary>
        /// 工作地址街道
        /// </summary>
        BUSINESS_ADDRESS_STREET = 0xc1,

        /// <summary>
        /// 工作地址城市
        /// </summary>
        BUSINESS_ADDRESS_CITY = 0xc2,

        /// <summary>
        /// 工作地址州/省名
        /// </summary>
        BUSINESS_ADDRESS_STATE = 0xc3,

        /// <summary>
        /// 工作地址邮编
        /// </summary>
        BUSINESS_ADDRESS_POSTAL_CODE = 0xc4,

        /// <summary>
        /// 工作地址国家名称
        /// </summary>
        BUSINESS_ADDRESS_COUNTRY = 0xc5,

        /// <summary>
        /// 家庭地址
        /// </summary>
        HOME_ADDRESS = 0x10D0,

        /// <summary>
        /// 家庭地址街道
        /// </summary>
        HOME_ADDRESS_STREET = 0xd1,

        /// <summary>
        /// 家庭地址城市
        /// </summary>
        HOME_ADDRESS_CITY = 0xd2,

        /// <summary>
        /// 家庭地址州/省名
        /// </summary>
        HOME_ADDRESS_STATE = 0xd3,

        /// <summary>
        /// 家庭地址邮编
        /// </summary>
        HOME_ADDRESS_POSTAL_CODE = 0xd4,

        /// <summary>
        /// 国家 名称
        /// </summary>
        HOME_ADDRESS_COUNTRY = 0xd5,

        /// <summary>
        /// 其它地址
        /// </summary>
        OTHER_ADDRESS = 0x10E0,

        /// <summary>
        /// 其它地址街道
        /// </summary>
        OTHER_ADDRESS_STREET = 0xe1,

        /// <summary>
        /// 其它地址城市
        /// </summary>
        OTHER_ADDRESS_CITY = 0xe2,

        /// <summary>
        /// 其它地址州/省名
        /// </summary>
        OTHER_ADDRESS_STATE = 0xe3,

        /// <summary>
        /// 其它地址邮编
        /// </summary>
        OTHER_ADDRESS_POSTAL_CODE = 0xe4,

        /// <summary>
        /// 其它地址国家名称
        /// </summary>
        OTHER_ADDRESS_COUNTRY = 0xe5,

        /// <summary>
        /// YOMI fileas(if present, the VALUETYPE must be PIM_STRING)
        /// </summary>
        YOMI_FILEAS = 0x101,

        /// <summary>
        /// SIM_PHONE (0x03) also holds the ITEM_TYPE bit 0x01, so a HasFlag(ITEM_TYPE) check is
        /// true for SIM_PHONE too.
        /// </summary>
        SIM_PHONE = 0x03,

        /// <summary>
        /// 生日
        /// </summary>
        BIRTHDAY = 0xf0,

        /// <summary>
        /// 周年纪念日
        /// </summary>
        ANNIVERSARY = 0xf1,

        /// <summary>
        /// SMARTPROP sits between ANNIVERSARY (0xf1) and PHOTO (0xff) in the 0xf0 range.
        /// </summary>
        SMARTPROP = 0xf8,

        /// <summary>
        /// 图像
        /// </summary>
        PHOTO = 0xff
    }

    /// <summary>
    /// Index of the phone kinds, 0 to 12; OtherTel (12) has no matching number field in
    /// PIM_ADDRESSBOOK.
    /// </summary>
    public enum PhoneType
    {
        MobileTel = 0,
        WorkTel = 1,
        WorkTel2 = 2,
        HomeTel = 3,
        HomeTel2 = 4,
        WorkFax = 5,
        HomeFax = 6,
        Pager = 7,
        CarTel = 8,
        CompanyTel = 9,
        RadioTel = 10,
        AssistantTel = 11,
        OtherTel = 12,
    }

    /// <summary>
    /// Change notice codes 0x8105 to 0x8107 for remote create, delete and change; -1 stands for any
    /// other code.
    /// </summary>
    public enum PimItemChangeType
    {
        PIM_ITEM_CREATED_REMOTE = 0x8105,
        PIM_ITEM_DELETED_REMOTE = 0x8106,
        PIM_ITEM_CHANGED_REMOTE = 0x8107,
        PIM_ITEM_UNKNOW_REMOTE = -1,
    }
}
