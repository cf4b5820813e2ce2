/*
 * Holds a serializable calendar repeat rule, a BinaryFormatter file helper and a set of weekday
 * flags. RepeatRlue keeps its rule parts in fields, with Frequency, Interval and ByDays readable
 * and the rest set-only. Utility writes one object graph to a file or reads it back, and turns any
 * failure into a quiet return value. Days is a value type of weekday flags plus a monthly flag,
 * and its ByDays property builds a comma list of two-letter day codes.
 */
using System;

namespace PriviZo.Platform.Android.AndroidProvider.Calendar
{
    [Serializable()]
    public partial class RepeatRlue : ICloneable
    {
        string frem;
        string wkst;
        string until;
        DateTime repeatEnd;

        int interval;
        /// <summary>
        /// Days is a struct, so reading ByDays returns a copy, and changing a flag on that copy
        /// leaves the rule unchanged.
        /// </summary>
        Days byDays;
        int byMonthday;
        string strByDay;
        int count;

        public int Count
        {
            set { count = value; }
        }

        public string Frequency
        {
            get { return frem; }
            set { frem = value; }
        }

        public string WeekStart
        {
            set { wkst = value; }
        }

        public string Until
        {
            set { until = value; }
        }

        public DateTime RepeatEnd
        {
            set { repeatEnd = value; }
        }

        public int Interval
        {
            get { return interval; }
            set {interval = value; }
        }

        public Days ByDays
        {
            get { return byDays; }
            set { byDays = value; }
        }

        public string StrByDay
        {
            set { strByDay = value; }
        }

        public int ByMonthday
        {
            set { byMonthday = value; }
        }

        public RepeatRlue()
        { }
    }

    public class Utility
    {
        /// <summary>  
        /// 反序列化方法  
        /// </summary>  
        /// <param name="file">序列化文件的路径</param>  
        public static T Deserialize<T>(string file)
        {
            // default(T) is null for reference types, so callers get null when reading fails.
            T t = default(T);
            // Any exception, such as a missing file or a cast to the wrong type, is swallowed and
            // the default value is returned.
            try
            {
                System.Runtime.Serialization.IFormatter formatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();

                // FileShare.Read lets other readers open the file at the same time.
                using (System.IO.Stream stream = new System.IO.FileStream(file, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read))
                {
                    t = (T)formatter.Deserialize(stream);
                }
            }
            catch
            {
                
            }
            return t;
        }

        /// <summary>  
        /// 序列化方法  
        /// </summary>  
        /// <param name="tObj">实体类的实例化对象</param>  
        /// <param name="file">指定要序列化成的文件</param>  
        public static string Serialize<T>(string file, T tObj)
        {
            try
            {
                System.Runtime.Serialization.IFormatter formatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();

                // FileMode.Create overwrites an existing file or makes a new one, and
                // FileShare.None blocks all other access while writing.
                using (System.IO.Stream stream = new System.IO.FileStream(file, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None))
                {
                    formatter.Serialize(stream, tObj);

                    stream.Close();
                }
                // Returns the path on success and string.Empty on any failure, so an empty result
                // marks failure.
                return file;
            }
            catch
            {
                return string.Empty;
            }
        }
    }

    public class ReapetWays
    {
    }

    [Serializable()]
    public struct Days
    {
        public bool Sunday;
        public bool Monday;
        public bool Tuesday;
        public bool Wednesday;
        public bool Thursday;
        public bool Friday;
        public bool Saturday;

        public bool MonthlyByDay;
        public bool IsNullOfDays
        {
            get
            {
                // True only when no weekday and no monthly flag is set, as in a default Days.
                return !(Sunday || Monday || Tuesday || Wednesday || Thursday || Friday || Saturday || MonthlyByDay);
            }
        }
        public string ByDays
        {
            get
            {
                // Each set day adds its code and a comma in Sunday-to-Saturday order, and
                // MonthlyByDay adds nothing.
                string days = string.Empty;
                if (Sunday)
                    days += "SU,";

                if (Monday)
                    days += "MO,";

                if (Tuesday)
                    days += "TU,";

                if (Wednesday)
                    days += "WE,";

                if (Thursday)
                    days += "TH,";

                if (Friday)
                    days += "FR,";

                if (Saturday)
                    days += "SA,";

                // Cuts the trailing comma, so Monday plus Friday gives "MO,FR"; with no day set
                // the string stays empty and Substring is skipped, which avoids a length of -1.
                if (days != string.Empty) days = days.Substring(0, days.Length - 1);

                return days;
            }
        }
    }

}
