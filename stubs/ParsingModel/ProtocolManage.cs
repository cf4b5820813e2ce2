// Stand-in for the maker's app-store library ParsingModel (not served by any registry): only the members the suite calls.
using System.Xml.Linq;

namespace ParsingModel.ProtocolManage
{
    /// <summary>One XML command: its action name and its element's text.</summary>
    public class NdXmlElement
    {
        private readonly XElement mElement;

        public NdXmlElement(string name, string xml)
        {
            Name = name;
            Xml = xml;
            mElement = XElement.Parse(xml);
        }

        public string Name { get; private set; }
        public string Xml { get; private set; }

        /// <summary>The root element's attribute of that name; null when it has none.</summary>
        public string GetAttribute(string name)
        {
            XAttribute attribute = mElement.Attribute(name);
            return attribute == null ? null : attribute.Value;
        }
    }
}

namespace ParsingModel.ProtocolManage.XmlProtocol
{
    public static class ProtocolActionMacro
    {
        public const string Web_AppView = "Web_AppView";
        public const string CancelApp = "CancelApp";
        public const string Web_AppInstall = "Web_AppInstall";
    }

    public static class AttributeMacro
    {
        public const string ID = "ID";
        public const string ModelName = "ModelName";
        public const string System = "System";
        public const string FileName = "FileName";
        public const string FilePath = "FilePath";
    }
}

namespace ParsingModel.Language
{
    public static class Resources
    {
        public static string Application_Install_Failed
        {
            get { return "The application could not be installed."; }
        }
    }
}
