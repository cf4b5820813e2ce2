/*
 * Turns a file download URL into the fields of one app file. The URL constructor resets every
 * field and stores the URL, then parses only when the URL contains "action=readfile" in any case.
 * It takes the query from "&f_id=" on, splits it into key=value pairs and fills the matching
 * fields, decoding the name, identifier and version. It then builds the file name from Name and
 * Ext, points FilePath at the temp folder, and sets urlcorrect. Most properties can only be set;
 * Name, FileName and Ext can also be read.
 */
using System;

namespace PriviZo.Platform.WM.WMProvider.Application
{
    using System.Runtime.Serialization.Formatters.Binary;
    using System.IO;
   

	public class AppFileItem
	{	
		
		/// <summary>
		/// True only when the URL constructor reaches its end; a URL without the readfile marker
		/// leaves it false.
		/// </summary>
		private bool urlcorrect = false;

		private int iID=0;

		private string strName=string.Empty;

		private string strIdentifier=string.Empty;

		private string strFileName=string.Empty;

		private string strFilePath=string.Empty;

		private string strUrl=string.Empty;

		private string strVersion=string.Empty;

		private string strParam=string.Empty;

		private int iUpdateTime=0;

		/**
		 * 0->exe

		 * 1->cab
		 * */
		private string strExt=string.Empty;


		private string appname=string.Empty;

		//default costructor
		public AppFileItem(){}

		public AppFileItem(string url)
		{
			urlcorrect = false;
			iID = 0;
			strName = string.Empty;
			strIdentifier = string.Empty;
			strFileName = string.Empty;
			strFilePath = string.Empty;
			strUrl = string.Empty;
			strVersion = string.Empty;
			strParam = string.Empty;
			iUpdateTime = 0;
			strExt = string.Empty;
			appname = string.Empty;
	
			this.URL = url;
			int iIndex = url.ToLower().IndexOf("action=readfile");
			if (iIndex == -1)return;
			
			// Values are lowercased as well as keys, so a decoded name or version ends up in lower
			// case.
			string strQuery=url.ToLower();
			// If "&f_id=" is absent, IndexOf gives -1 and the +1 makes 0, so the whole URL is
			// scanned; for "x?action=readfile&f_id=7&ext=cab" the query becomes "f_id=7&ext=cab".
			strQuery = strQuery.Substring(strQuery.IndexOf("&f_id=")+1);
			string[] strQueryParam=strQuery.Split(new char[]{'&'},StringSplitOptions.RemoveEmptyEntries);
			foreach (string getparam in strQueryParam)
			{
				// A pair such as "ext=" yields one part, and a value holding '=' yields three;
				// both are skipped by the length check.
				string[] sub = getparam.Split(new char[] { '=' }, StringSplitOptions.RemoveEmptyEntries);
				if (sub.Length != 2)continue;
				switch (sub[0])
				{
					case "f_id":
						// Convert.ToInt32 throws on text that is not a number, and the exception
						// leaves the constructor.
						ID = Convert.ToInt32(sub[1]);
						break;
					case "f_name":
						Name = System.Web.HttpUtility.UrlDecode(sub[1]);
						break;
					case "f_identifier":
						Identifier = System.Web.HttpUtility.UrlDecode(sub[1]);
						break;
					case "f_version":
						Version = System.Web.HttpUtility.UrlDecode(sub[1]);
						break;
					case "f_psys":
						Param = sub[1];
						break;
					case "timestamp":
						UpdateTime = Convert.ToInt32(sub[1]);
						break;
					case "ext":
						Ext = sub[1];
						break;
				}//switch
			}//for
            // With f_name=setup and ext=cab this gives "setup.cab"; with no ext it gives "setup.".
            FileName = Name + "." + Ext;
            FilePath = System.IO.Path.GetTempPath() + FileName;
			// Set even when none of the known keys was found.
			urlcorrect = true;
		}

		public  bool UrlCorrect { set { urlcorrect = value; } }
		public  string AppName { set { appname = value; } }

		public  int ID { set { iID = value; } }

		public  string Name { get { return strName; } set { strName = value; } }

		public  string Identifier { set { strIdentifier = value; } }

		public  string FileName { get { return strFileName; } set { strFileName = value; } }

		public  string FilePath { set { strFilePath = value; } }

		public  string URL { set { strUrl = value; } } 

		public  string Version { set { strVersion = value; } }

		public  string Param { set { strParam = value; } }

		public  int UpdateTime { set { iUpdateTime = value; } }

		public  string Ext { get { return strExt; } set { strExt = value; } }
	}
}
