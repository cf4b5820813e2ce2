/*
 * Adds a Clone to RepeatRlue that returns a field-by-field copy.
 */
namespace PriviZo.Platform.Android.AndroidProvider.Calendar
{
    public partial class RepeatRlue
    {
        /// <summary>
        /// 复制重复规则（所有字段均为值或字符串，浅复制即完整复制）
        /// </summary>
        public object Clone()
        {
            // Callers must cast the result back to RepeatRlue.
            return MemberwiseClone();
        }
    }
}
