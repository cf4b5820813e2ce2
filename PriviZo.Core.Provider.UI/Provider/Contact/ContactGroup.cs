namespace PriviZo.Core.Provider.Contact
{
    /// <summary>
    /// 联系人分组
    /// </summary>
    public class ContactGroup
    {
        public int Id { get; set; }

        public string Name { get; set; }

        /// <summary>
        /// The group's members, filled by the screen that shows the group.
        /// </summary>
        public UI.Contacts Contacts { get; } = new UI.Contacts();
    }
}
