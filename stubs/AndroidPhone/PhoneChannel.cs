// Stand-in for a channel to the phone's daemon. A query answers from the phone's tables: an Int32
// row count, then each asked column of each row in its own type (string, Int32, Int64, Boolean, or
// Int32 length and bytes). A command is: verb (insert), table, condition, Int32 count, then count
// times column, JavaTypes tag, value; it answers the Int32 number of rows it touched. A condition
// is col=value[ AND ...]; a sort is col [DESC].
using System;
using System.Collections.Generic;
using System.IO;
using PriviZo.Platform.Android.AndroidInterface;

namespace AndroidPhone
{
    public class PhoneChannel : IAndroidChannel
    {
        private readonly Phone phone;
        private int timeOut = 60000;
        private ChannelException lastException;

        public PhoneChannel(Phone phone)
        {
            this.phone = phone;
        }

        public event EventHandler<NotifyEventArgs> Notify;

        public int TimeOut
        {
            get { return timeOut; }
            set { timeOut = value; }
        }

        public ChannelException LastException { get { return lastException; } }

        public T QueryEntities<T>(string tableName, string[] columns, string condition, string sort) where T : IStreamData
        {
            T entity = Activator.CreateInstance<T>();
            entity.FromStream(QueryEntities(tableName, columns, condition, sort));
            return entity;
        }

        public ByteReader QueryEntities(string tableName, string[] columns, string condition, string sort)
        {
            List<Dictionary<string, object>> rows = Rows(tableName).FindAll(r => Matches(r, condition));
            if (!string.IsNullOrEmpty(sort))
            {
                string[] parts = sort.Trim().Split(' ');
                int sign = parts.Length > 1 && parts[1].Equals("DESC", StringComparison.OrdinalIgnoreCase) ? -1 : 1;
                rows.Sort((a, b) => sign * Comparer<object>.Default.Compare(Value(a, parts[0]), Value(b, parts[0])));
            }
            var writer = new ByteWriter();
            writer.Write(rows.Count);
            foreach (Dictionary<string, object> row in rows)
                foreach (string column in columns)
                    Write(writer, Value(row, column));
            return Reader(writer);
        }

        public ByteReader Execute(ByteWriter writer)
        {
            ByteReader command = Reader(writer);
            string verb = command.ReadString();
            string table = command.ReadString();
            command.ReadString();
            var values = new Dictionary<string, object>();
            for (int n = command.ReadInt32(); n > 0; n--)
            {
                string column = command.ReadString();
                values[column] = Read(command, (JavaTypes)command.ReadByte());
            }
            List<Dictionary<string, object>> rows = Rows(table);
            if (verb != "insert") Fail("unknown command: " + verb);
            rows.Add(values);
            var reply = new ByteWriter();
            reply.Write(1);
            return Reader(reply);
        }

        public void ExecuteVoid(ByteWriter writer)
        {
            Execute(writer);
        }

        public void Execute(IStreamData entity)
        {
            var writer = new ByteWriter();
            entity.ToStream(writer);
            Execute(writer);
        }

        public T Execute<T>(IStreamData entity) where T : IStreamData
        {
            var writer = new ByteWriter();
            entity.ToStream(writer);
            T result = Activator.CreateInstance<T>();
            result.FromStream(Execute(writer));
            return result;
        }

        private List<Dictionary<string, object>> Rows(string table)
        {
            List<Dictionary<string, object>> rows = phone.ExistingTable(table);
            if (rows == null) Fail("no such table: " + table);
            return rows;
        }

        private void Fail(string message)
        {
            lastException = new ChannelException((int)AndroidErrorCode.InvalidArgument, message);
            throw lastException;
        }

        private static object Value(Dictionary<string, object> row, string column)
        {
            object value;
            return row.TryGetValue(column, out value) ? value : null;
        }

        private static bool Matches(Dictionary<string, object> row, string condition)
        {
            if (string.IsNullOrEmpty(condition)) return true;
            foreach (string part in condition.Split(new[] { " AND ", " and " }, StringSplitOptions.RemoveEmptyEntries))
            {
                int eq = part.IndexOf('=');
                string wanted = part.Substring(eq + 1).Trim().Trim('\'');
                if (Convert.ToString(Value(row, part.Substring(0, eq).Trim())) != wanted) return false;
            }
            return true;
        }

        private static void Write(ByteWriter writer, object value)
        {
            if (value is int) writer.Write((int)value);
            else if (value is long) writer.Write((long)value);
            else if (value is bool) writer.Write((bool)value);
            else if (value is byte[]) { writer.Write(((byte[])value).Length); writer.Write((byte[])value); }
            else writer.Write(Convert.ToString(value));
        }

        private static object Read(ByteReader reader, JavaTypes type)
        {
            switch (type)
            {
                case JavaTypes.Int: return reader.ReadInt32();
                case JavaTypes.Long: return reader.ReadInt64();
                case JavaTypes.Boolean: return reader.ReadBoolean();
                case JavaTypes.Binary: return reader.ReadBytes(reader.ReadInt32());
                default: return reader.ReadString();
            }
        }

        private static ByteReader Reader(ByteWriter writer)
        {
            writer.Flush();
            return new ByteReader(((MemoryStream)writer.BaseStream).ToArray());
        }
    }
}
