/*
 * Groups phone text messages by number. Load clears the list, opens an SMS channel and reads the
 * sms rows newest first. Each row goes to the OneNumberSmsInfo for its number, and that group is
 * created the first time the number appears. Groups therefore appear in order of each number's
 * latest message. SmsContexts keeps a list plus an index by id for quick lookup.
 */
using System.Collections.Generic;
using PriviZo.Platform.Android.AndroidInterface;

namespace PriviZo.Platform.Android.AndroidProvider
{
    public class SmsInfoDictionary : List<OneNumberSmsInfo>
    {
        public SmsInfoDictionary()
            : base()
        {
        }

        /// <summary>
        /// 读取手机上的短信（新的在前），按号码分组
        /// </summary>
        public void Load(IAndroidChannelManager manager)
        {
            // Clearing first keeps a second Load from adding the same messages twice.
            Clear();
            IAndroidChannel channel = manager.CreateChannel(BusinessType.SMS);
            foreach (SmsContext sms in channel.QueryEntities<StreamDataList<SmsContext>>("sms", SmsContext.COLUMNS, null, "date DESC"))
            {
                OneNumberSmsInfo info = GetByNumber(sms.Number);
                if (info == null)
                {
                    info = new OneNumberSmsInfo(sms.Number);
                    Add(info);
                }
                info.Contexts.Add(sms);
            }
        }

        public OneNumberSmsInfo GetByNumber(string number)
        {
            // Linear search by exact string match that returns the first group found or null.
            return Find(info => info.Number == number);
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

        /// <summary>
        /// new hides List.Add, so calls made through a List&lt;SmsContext&gt; reference skip the id
        /// index.
        /// </summary>
        public new void Add(SmsContext sms)
        {
            base.Add(sms);
            // Indexer assignment means a repeated id keeps both entries in the list but only the
            // later one in the index.
            dic[sms.Id] = sms;
        }

        /// <summary>
        /// 按短信 id 查找，没有时为 null
        /// </summary>
        public SmsContext GetById(int id)
        {
            SmsContext sms;
            return dic.TryGetValue(id, out sms) ? sms : null;
        }
    }
}
