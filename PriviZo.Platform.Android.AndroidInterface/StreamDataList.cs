/*
 * List of serializable items, written as an Int32 count followed by each item's own record.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;

namespace PriviZo.Platform.Android.AndroidInterface {
    public class StreamDataList<T> : List<T>, IStreamData where T:IStreamData {
        public void ToStream(ByteWriter writer) {
            writer.Write(Count);
            for (int i = 0; i < Count; i++) {
                this[i].ToStream(writer);
            }
        }

        public void FromStream(ByteReader reader) {
            this.Clear();
            int len = reader.ReadInt32();
            for(int i=0; i < len; i++) {
              // FromStream replaces the contents, and each item needs a public parameterless
              // constructor because Activator.CreateInstance builds it before it reads.
              T data = Activator.CreateInstance<T>();
              if ( data != null) {
                  data.FromStream(reader);
                  this.Add(data);
              }
              
            }
        }
    }
}
