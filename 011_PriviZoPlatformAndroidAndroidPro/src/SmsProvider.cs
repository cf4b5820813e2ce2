using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider
{
    public class SmsInfoDictionary : List<OneNumberSmsInfo>
    {
        public SmsInfoDictionary()
            : base()
        {
        }
    }
    public class SmsContexts : List<SmsContext>
    {
        Dictionary<int, SmsContext> dic;
        public SmsContexts()
            : base()
        {
            dic = new Dictionary<int, SmsContext>();
        }
    }
}
