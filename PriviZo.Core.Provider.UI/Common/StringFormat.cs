namespace PriviZo.Core.Provider.UI.Common
{
    /// <summary>
    /// 字符串格式化
    /// </summary>
    public static class StringFormat
    {
        /// <summary>
        /// The number as shown to the user: an 11-digit mobile number (1xx) in 3-4-4 groups
        /// (13812345678 -> 138-1234-5678); any other number trimmed, otherwise unchanged.
        /// </summary>
        public static string GetTelephoneString(string number)
        {
            if (number == null)
                return string.Empty;
            string s = number.Trim();
            if (s.Length == 11 && s[0] == '1' && IsDigits(s))
                return s.Substring(0, 3) + "-" + s.Substring(3, 4) + "-" + s.Substring(7);
            return s;
        }

        private static bool IsDigits(string s)
        {
            foreach (char c in s)
                if (c < '0' || c > '9')
                    return false;
            return true;
        }
    }
}
