/*
 * Enumerates three label kinds, numbered 0 to 2, for AddressBook.
 */
namespace PriviZo.Platform.iPhone.iPhoneUI.AddressBook
{
    public enum ABBooksLabelType
    {
        SystemDefined = 0,
        UserDefined = 1,
        AddCustomLable = 2,
    }
}
