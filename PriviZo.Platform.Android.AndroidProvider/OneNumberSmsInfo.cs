/*
 * Groups the messages exchanged with one number. The number is fixed at construction, and Contexts
 * starts as an empty collection that callers fill through its getter.
 */
namespace PriviZo.Platform.Android.AndroidProvider
{
    /// <summary>
    /// 与一个号码往来的全部短信
    /// </summary>
    public class OneNumberSmsInfo
    {
        private string number;
        private SmsContexts contexts = new SmsContexts();

        public OneNumberSmsInfo(string number)
        {
            this.number = number;
        }

        public string Number
        {
            get { return number; }
        }

        public SmsContexts Contexts
        {
            get { return contexts; }
        }
    }
}
