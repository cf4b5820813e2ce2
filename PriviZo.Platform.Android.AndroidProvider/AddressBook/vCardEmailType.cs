/*
 * String constants naming email type labels, all written in upper case.
 */
using PriviZo.Platform.Android.AndroidProvider.AddressBook.Utils;

namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
   public class vCardEmailType
    {
        public const string Home = "HOME";
        public const string Work = "WORK";
        public const string Other = "OTHER";
        public const string Custom = "CUSTOM";
        public const string Pager = "PAGER";
        public const string Mobile = "MOBILE";
    }
}
