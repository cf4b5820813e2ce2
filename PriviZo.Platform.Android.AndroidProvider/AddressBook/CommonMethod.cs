using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    /// <summary>
    /// 邮件地址列表
    /// </summary>
    public partial class EmailCollection : System.Collections.IEnumerable
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="EmailCollection"/> class.
        /// </summary>
        public EmailCollection()
        {
            // The list is created here, so Add can be called right after construction. Entries are
            // not checked for null or duplicates.
            _emails = new List<Email>();
        }

        /// <summary>
        /// 增加邮件地址列表项
        /// </summary>
        /// <param name="email">邮件地址列表项</param>
        public void Add(Email email)
        {
            // The argument is appended as given: a null or a repeated entry is stored too.
            _emails.Add(email);
        }
    }

    /// <summary>
    /// EmailAddress Item
    /// </summary>
    public partial class Email : MethodBase
    {
        /// <summary>
        /// 请使用类型构造
        /// </summary>
        public Email()
        {
            // The original values and the _new* values start out equal, and _isChanged is false,
            // so a fresh item reports no pending edit.
            this.Kind = MethodKind.Email;
            _type = EmailType.Other;
            _label = string.Empty;

            _emailAddress = string.Empty;

            _newLabel = string.Empty;
            _isChanged = false;
            _newType = EmailType.Other;

            _newEmailAddress = string.Empty;
        }
    }
}
