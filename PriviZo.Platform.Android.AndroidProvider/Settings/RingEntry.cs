/*
 * Holds a ringtone name, url and file for this assembly; the constructor sets the name and url,
 * and the file is set only through RingFile.
 */
namespace PriviZo.Platform.Android.AndroidProvider.Settings
{
    class RingEntry
    {
        string m_name;
        string m_url;
        string m_file;
        public RingEntry(string name, string url)
        {
            m_name = name;
            m_url = url;
        }

        public string RingName
        {
            set { m_name = value; }
        }

        public string RingUrl
        {
            set { m_url = value; }
        }

        public string RingFile
        {
            set { m_file = value; }
        }
    }
}
