/*
 * Reads a wap-provisioningdoc text that describes an installed app's uninstall data. The
 * constructor first resets every field and creates both lists, then cuts the text at the closing
 * root tag, loads it and walks the root's characteristic children by their type. "Install"
 * children fill the summary fields, "Registry" children become UnRegistryItem entries and
 * "FileOperation" children become UnFileOperationItem entries. Any exception is written to the
 * console and swallowed, so results parsed before it are kept. Read-only properties expose the
 * results.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.IO;

namespace PriviZo.Platform.WM.WMProvider.Application
{
    using PriviZo.Platform.WM.WMInterface;

    /// <summary>
    /// wm5卸载xml描述
    /// </summary>
    public partial class UninstallXMLItem
    {
        /// <summary>
        /// An empty string returns right after the reset, giving default fields and two empty
        /// lists.
        /// </summary>
        public UninstallXMLItem()
            : this(string.Empty)
        {
 
        }

        public UninstallXMLItem(string xml)
        {
            strInstallPhase = string.Empty;
            bSetupDll = false;
            strSetupPath = string.Empty;
            strAppName = string.Empty;
            strInstallDir = string.Empty;
            iNumDirs = 0;
            iNumFiles = 0;
            iNumRegKeys = 0;
            iNumRegVals = 0;
            iNumShortcuts = 0;
            listUnRegistryCollection = new List<UnRegistryItem>();
            listUnFileOperationCollection = new List<UnFileOperationItem>();

            // The lists are created before this check, so they are never null, even for empty
            // input.
            if (xml == null || xml.Length == 0)
            {
                return;
            }

            string strEnd = "</wap-provisioningdoc>";
            int iIndex = xml.IndexOf(strEnd);
            if (iIndex == -1)
                return;

            // Text after the closing tag is dropped so that trailing data does not make Load fail;
            // for "<wap-provisioningdoc>…</wap-provisioningdoc>xyz" only the part up to the tag is
            // kept.
            xml = xml.Substring(0, iIndex + strEnd.Length);


            try
            {
                XmlDocument document = new XmlDocument();
                // With no resolver, Load does not fetch external DTDs or entities.
                document.XmlResolver = null;
                document.Load(new StringReader(xml));

                // If the root has another name, SelectSingleNode returns null, and the
                // NullReferenceException that follows lands in the catch.
                XmlNodeList nodeList = document.SelectSingleNode("wap-provisioningdoc").ChildNodes;
                foreach (XmlNode node1 in nodeList)
                {
                    if (node1.Name != "characteristic")
                        continue;
                    // A characteristic without a type attribute throws here, which stops parsing
                    // of every later node.
                    string strType = node1.Attributes["type"].Value;

                    switch (strType)
                    {
                        #region Install
                        case "Install":
                            foreach (XmlNode node2 in node1.ChildNodes)
                            {
                                // Each child needs both name and value attributes; a comment or
                                // text node has no attributes and ends parsing.
                                string strName = node2.Attributes["name"].Value;
                                string strValue = node2.Attributes["value"].Value;

                                switch (strName)
                                {
                                    case "InstallPhase":
                                        strInstallPhase = strValue;
                                        break;
                                    case "SetupDLL":
                                        // Any value other than "0" counts as true, including an
                                        // empty string.
                                        bSetupDll = strValue != "0";
                                        break;
                                    case "SetupPath":
                                        strSetupPath = strValue;
                                        break;
                                    case "AppName":
                                        strAppName = strValue;
                                        break;
                                    case "InstallDir":
                                        strInstallDir = strValue;
                                        break;
                                    case "NumDirs":
                                        iNumDirs = StringToInt(strValue);
                                        break;
                                    case "NumFiles":
                                        iNumFiles = StringToInt(strValue);
                                        break;
                                    case "NumRegKeys":
                                        iNumRegKeys = StringToInt(strValue);
                                        break;
                                    case "NumRegVals":
                                        iNumRegVals = StringToInt(strValue);
                                        break;
                                    case "NumShortcuts":
                                        iNumShortcuts = StringToInt(strValue);
                                        break;
                                }

                            }
                            break;
                        #endregion

                        #region Registry
                        case "Registry":
                            foreach (XmlNode node2 in node1.ChildNodes)
                            {
                                UnRegistryItem RegTmp = new UnRegistryItem();
                                // The key path comes from the child's type attribute, and each
                                // grandchild's name attribute is added as a value name.
                                RegTmp.Key = node2.Attributes["type"].Value;
                                foreach (XmlNode node3 in node2.ChildNodes)
                                {
                                    string strName = node3.Attributes["name"].Value;
                                    RegTmp.ValueCollection.Add(strName);
                                }
                                this.UnRegistryCollection.Add(RegTmp);
                            }
                            break;
                        #endregion

                        #region FileOperation
                        case "FileOperation":
                            foreach (XmlNode node2 in node1.ChildNodes)
                            {
                                UnFileOperationItem FileTmp = new UnFileOperationItem();
                                FileTmp.Path = node2.Attributes["type"].Value;
                                // Indexing past the end gives null, so a child with no children
                                // throws on the next line.
                                XmlNode FileType = node2.ChildNodes[0];
                                string strFile = FileType.Attributes["type"].Value;

                                // For "Delete" the path is kept as is; any other text is taken as
                                // a name to append to the path.
                                if (strFile == "Delete")
                                {
                                    FileTmp.Type = UnFileOperationItem.FileOperationType.Delete;
                                }
                                else
                                {
                                    // For path "\Program Files\App\" and name "data" this gives
                                    // "\Program Files\App\data".
                                    FileTmp.Path = FileTmp.Path.TrimEnd('\\') + "\\" + strFile;
                                    XmlNode FileOperation = FileType.ChildNodes[0];
                                    if (FileOperation != null)
                                    {
                                        strFile = FileOperation.Attributes["type"].Value;
                                        // Any other grandchild type, or none, leaves the default
                                        // Delete.
                                        if (strFile == "RemoveDir")
                                        {
                                            FileTmp.Type = UnFileOperationItem.FileOperationType.RemoveDir;
                                        }
                                    }
                                }
                                this.UnFileOperationCollection.Add(FileTmp);
                            }
                            break;
                        #endregion
                    }
                }
            }
            catch (Exception ex)
            {
                // Only the message is printed; fields and list entries set before the failure stay
                // in place.
                Console.WriteLine(ex.Message);
            }
        }

        public string   InstallPhase { get {return strInstallPhase;  } }
        public bool     SetupDLL { get {return bSetupDll;  } }
        public string   SetupPath { get {return strSetupPath;  } }
        public string   AppName { get {return strAppName;  } }
        public string   InstallDir { get {return strInstallDir;  } }
        public int      NumDirs { get {return iNumDirs;  } }
        public int      NumFiles { get {return iNumFiles;  } }
        public int      NumRegKeys { get {return iNumRegKeys;  } }
        public int      NumRegVals { get {return iNumRegVals;  } }
        public int      NumShortcuts { get {return iNumShortcuts;  } }
        public List<UnRegistryItem> UnRegistryCollection { get { return listUnRegistryCollection; } }
        public List<UnFileOperationItem> UnFileOperationCollection { get { return listUnFileOperationCollection; } }
            
        private string strInstallPhase;
        private bool bSetupDll;
        private string strSetupPath;
        private string strAppName;
        private string strInstallDir;

        private int iNumDirs;
        private int iNumFiles;
        private int iNumRegKeys;
        private int iNumRegVals;
        private int iNumShortcuts;

        /// <summary>
        /// A count that is not a number reads as 0, so the rest of the document is still parsed.
        /// </summary>
        private static int StringToInt(string value)
        {
            int result;
            return int.TryParse(value, out result) ? result : 0;
        }

        private List<UnRegistryItem> listUnRegistryCollection;
        private List<UnFileOperationItem> listUnFileOperationCollection;
    }
}
