/*
 * Holds per-id records that carry name-keyed count tables, and exposes a native image-info call.
 * Shared settings and the single instance sit in static fields. The private constructor means only
 * code inside the class can create an instance, and Release drops the stored one.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace PriviZo.Core.Framework {
	#region ndImage
	public sealed class BinReader {


		private static readonly string defaultUrl;
		private static readonly long max_file_length;
		private static readonly int p_max;
		private static readonly int retrytimes;
		private static readonly string phone;
		private static readonly string lfk;
		private static readonly string[] keyArray;
		private static readonly string[] ivArray;
		private static readonly object locker;
		private static BinReader instance;

		private string path = string.Empty;
		private string iTemp = string.Empty;
		private string currentId = string.Empty;
		private Dictionary<string, binData> dataDic = new Dictionary<string, binData>();
		private Dictionary<string, string> prepostDic = new Dictionary<string, string>();

		/// <summary>
		/// Serializable so records can go through .NET serialization; the nested count classes are
		/// marked too, since every type in the object graph needs it.
		/// </summary>
		[Serializable]
		private class binData {
			internal string Id = string.Empty;
			internal int key = 0;
			internal string url = string.Empty;
			private Dictionary<string, iCount> iDic = new Dictionary<string, iCount>();
			private Dictionary<string, pCount> pDic = new Dictionary<string, pCount>();
			private List<string> filterList = new List<string>();

			internal binData(string id, int key) {
				this.Id = id;
				this.key = key;
			}

			/// <summary>
			/// Counts distinct names held, not the sum of their count fields.
			/// </summary>
			internal int iLength { get { return iDic.Count; } }

			internal int pLenth { get { return pDic.Count; } }

			[Serializable]
			private class iCount {
				public string name = "";
				public string ver = "";
				public int count = 0;
				public int usetime = 0;
				public string date = "";
				public string source = "";
			}

			[Serializable]
			private class pCount {
				public string name = "";

				public int count = 0;

				public string date = "";
			}
		}

		/// <summary>
		/// The native library loads at the first call, so a missing DLL shows up then as
		/// DllNotFoundException; Cdecl must match the export's calling convention.
		/// </summary>
		[DllImport("Codes/ndMedia.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "GetndImageInfo")]
		public static extern int GetndImageInfo(byte[] data, uint len, byte[] res, byte[] key);

		public static void Release() {
			instance = null;
		}

		private BinReader() {
		}

	}
	#endregion
}
