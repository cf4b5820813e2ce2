// Stand-in for Outlook (its COM object model): an in-memory store of default folders,
// subfolders, appointments and contacts, reached late-bound by CreateObject("Outlook.Application").
// Outlook is one per machine, so every Application of a process shares one store.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace Outlook
{
    [ProgId("Outlook.Application")]
    public class Application
    {
        private static readonly NameSpace mapi = new NameSpace();

        public NameSpace GetNamespace(string type) { return mapi; }

        /// <summary>A new appointment (1) that goes to the default calendar when saved, or contact (2) to the default contacts.</summary>
        public object CreateItem(int itemType)
        {
            // Any item type other than 2 gives an appointment here, unlike Outlook, where 0
            // creates a mail item.
            return itemType == 2 ? (object)new ContactItem(mapi.GetDefaultFolder(10)) : new AppointmentItem(mapi.GetDefaultFolder(9));
        }
    }

    public class NameSpace
    {
        private readonly Dictionary<int, MAPIFolder> defaults = new Dictionary<int, MAPIFolder>();

        public NameSpace Session { get { return this; } }

        /// <summary>9 = calendar, 10 = contacts.</summary>
        public MAPIFolder GetDefaultFolder(int folderType)
        {
            MAPIFolder folder;
            // Any folder type other than 9 gets a folder named Contacts here, unlike Outlook,
            // where 6 gives the Inbox, for example.
            if (!defaults.TryGetValue(folderType, out folder))
                defaults[folderType] = folder = new MAPIFolder(folderType == 9 ? "Calendar" : "Contacts");
            return folder;
        }
    }

    public class MAPIFolder
    {
        public MAPIFolder(string name) { Name = name; Items = new Items(this); Folders = new Folders(); }
        public string Name { get; }
        public Items Items { get; }
        public Folders Folders { get; }
    }

    public class Folders : IEnumerable
    {
        private readonly List<MAPIFolder> list = new List<MAPIFolder>();
        public int Count { get { return list.Count; } }

        public MAPIFolder Add(string name, int folderType)
        {
            if (string.IsNullOrEmpty(name) || list.Any(f => string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase)))
                throw new COMException("Cannot create the folder '" + name + "'.");
            var folder = new MAPIFolder(name);
            list.Add(folder);
            return folder;
        }

        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public class Items : IEnumerable
    {
        private readonly MAPIFolder folder;
        internal readonly List<object> Saved = new List<object>();
        internal Items(MAPIFolder folder) { this.folder = folder; }

        public int Count { get { return Saved.Count; } }

        /// <summary>
        /// The item type is ignored and an appointment is always made, even in a contacts folder,
        /// unlike Outlook.
        /// </summary>
        public AppointmentItem Add(int itemType) { return new AppointmentItem(folder); }

        /// <summary>The first item that fits a filter such as [Subject]='a' and [Location]='b''c'.</summary>
        public AppointmentItem Find(string filter)
        {
            var terms = Regex.Matches(filter, @"\[(\w+)\]\s*=\s*'((?:[^']|'')*)'").Cast<Match>()
                .Select(m => new { Field = typeof(AppointmentItem).GetProperty(m.Groups[1].Value), Value = m.Groups[2].Value.Replace("''", "'") })
                .ToList();
            if (terms.Count == 0 || terms.Any(t => t.Field == null)) throw new COMException("Cannot parse the filter: " + filter);
            // Every term must match, since an Or in the filter is ignored, and strings compare
            // case-sensitively, unlike Outlook's case-insensitive filters. Only appointments are
            // searched.
            return Saved.OfType<AppointmentItem>().FirstOrDefault(i => terms.All(t => Convert.ToString(t.Field.GetValue(i, null)) == t.Value));
        }

        public IEnumerator GetEnumerator() { return Saved.ToList().GetEnumerator(); }
    }

    public class AppointmentItem
    {
        private readonly MAPIFolder parent;
        private RecurrencePattern pattern;
        internal AppointmentItem(MAPIFolder parent) { this.parent = parent; }

        public string Subject { get; set; } = "";
        public string Location { get; set; } = "";
        public string Body { get; set; } = "";
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public bool AllDayEvent { get; set; }
        public bool ReminderSet { get; set; }
        public int ReminderMinutesBeforeStart { get; set; }
        public bool IsRecurring { get { return pattern != null; } }

        /// <summary>As in Outlook, asking for the pattern makes the appointment recurring.</summary>
        public RecurrencePattern GetRecurrencePattern() { return pattern ?? (pattern = new RecurrencePattern()); }

        public void Save()
        {
            if (!parent.Items.Saved.Contains(this)) parent.Items.Saved.Add(this);
        }
    }

    public class ContactItem
    {
        private readonly MAPIFolder parent;
        internal ContactItem(MAPIFolder parent) { this.parent = parent; }

        /// <summary>olContact.</summary>
        public int Class { get { return 40; } }
        public string FullName { get; set; } = "";
        public string MobileTelephoneNumber { get; set; } = "";
        public string Categories { get; set; } = "";

        public void Save()
        {
            if (!parent.Items.Saved.Contains(this)) parent.Items.Saved.Add(this);
        }
    }

    public class RecurrencePattern
    {
        public int RecurrenceType { get; set; }
        public DateTime PatternStartDate { get; set; }
        public DateTime PatternEndDate { get; set; }
        public bool NoEndDate { get; set; }
        public DateTime StartTime { get; set; }
        public DateTime EndTime { get; set; }
    }
}
