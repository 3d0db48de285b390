// Stand-in for Microsoft Outlook's automation object (ProgId "Outlook.Application") and the interop types
// the callers use: a managed Application whose calendar and task folders hold the items saved into them
// for the life of the process (the mailbox), with the [Field] = "value" filters of Restrict and Find.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olTaskItem = 3 }
    public enum OlDefaultFolders { olFolderCalendar = 9, olFolderTasks = 13 }
    public enum OlBusyStatus { olFree = 0, olBusy = 2 }
    public enum OlImportance { olImportanceLow = 0, olImportanceNormal = 1 }
    public enum OlMeetingStatus { olNonMeeting = 0 }

    [ProgId("Outlook.Application")]
    public class Application
    {
        // One mailbox per process, as every Application of a user session sees the same store.
        private static readonly Dictionary<OlDefaultFolders, MAPIFolder> Store = new Dictionary<OlDefaultFolders, MAPIFolder>();

        internal static MAPIFolder Folder(OlDefaultFolders kind)
        {
            lock (Store)
            {
                MAPIFolder f;
                if (!Store.TryGetValue(kind, out f)) { f = new MAPIFolder(); Store[kind] = f; }
                return f;
            }
        }

        public NameSpace GetNamespace(string type)
        {
            if (!string.Equals(type, "MAPI", StringComparison.OrdinalIgnoreCase))
                throw new COMException("Unknown namespace type " + type);
            return new NameSpace();
        }

        public object CreateItem(OlItemType itemType)
        {
            switch (itemType)
            {
                case OlItemType.olAppointmentItem: return new AppointmentItem();
                case OlItemType.olTaskItem: return new TaskItem();
                default: throw new COMException("Item type not supported: " + itemType);
            }
        }
    }

    public class NameSpace
    {
        public MAPIFolder GetDefaultFolder(OlDefaultFolders folderType) { return Application.Folder(folderType); }
        public void Logoff() { }
    }

    public class MAPIFolder
    {
        internal readonly List<OutlookItem> List = new List<OutlookItem>();
        public Items Items { get { lock (List) return new Items(List.ToList()); } }
    }

    public class Items : System.Collections.IEnumerable
    {
        private readonly List<OutlookItem> _items;
        internal Items(List<OutlookItem> items) { _items = items; }

        public int Count { get { return _items.Count; } }

        // 1-based, as in Outlook.
        public object this[object index] { get { return _items[Convert.ToInt32(index) - 1]; } }

        public Items Restrict(string filter) { return new Items(_items.Where(i => i.Matches(filter)).ToList()); }
        public object Find(string filter) { return _items.FirstOrDefault(i => i.Matches(filter)); }

        public System.Collections.IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
    }

    public abstract class OutlookItem
    {
        private MAPIFolder _folder;
        public string Subject { get; set; }
        public string Body { get; set; }
        public string Categories { get; set; }
        public OlImportance Importance { get; set; }
        internal abstract OlDefaultFolders DefaultFolder { get; }

        public void Save()
        {
            if (_folder != null) return;
            _folder = Application.Folder(DefaultFolder);
            lock (_folder.List) _folder.List.Add(this);
        }

        public void Delete()
        {
            if (_folder == null) return;
            lock (_folder.List) _folder.List.Remove(this);
            _folder = null;
        }

        protected abstract object Field(string name);

        // Filters of the form [Field] = "value" joined by "and"; dates compare as dates.
        internal bool Matches(string filter)
        {
            foreach (Match m in Regex.Matches(filter, "\\[(\\w+)\\]\\s*=\\s*\"([^\"]*)\""))
            {
                object v = Field(m.Groups[1].Value);
                string want = m.Groups[2].Value;
                if (v is DateTime)
                {
                    DateTime d;
                    if (!DateTime.TryParse(want, CultureInfo.CurrentCulture, DateTimeStyles.None, out d) || d != (DateTime)v) return false;
                }
                else if (!string.Equals(Convert.ToString(v, CultureInfo.CurrentCulture) ?? "", want, StringComparison.OrdinalIgnoreCase))
                    return false;
            }
            return true;
        }
    }

    public class AppointmentItem : OutlookItem
    {
        private DateTime _start;
        private int _duration;
        internal override OlDefaultFolders DefaultFolder { get { return OlDefaultFolders.olFolderCalendar; } }

        // As in Outlook: moving Start keeps Duration, setting End or Duration moves the other.
        public DateTime Start { get { return _start; } set { _start = value; } }
        public DateTime End { get { return _start.AddMinutes(_duration); } set { _duration = (int)(value - _start).TotalMinutes; } }
        public int Duration { get { return _duration; } set { _duration = value; } }
        public string Location { get; set; }
        public OlBusyStatus BusyStatus { get; set; }
        public bool IsOnlineMeeting { get; set; }
        public bool AllDayEvent { get; set; }
        public bool ReminderOverrideDefault { get; set; }
        public string Resources { get; set; }
        public OlMeetingStatus MeetingStatus { get; set; }

        protected override object Field(string name)
        {
            switch (name.ToLowerInvariant())
            {
                case "subject": return Subject;
                case "categories": return Categories;
                case "start": return Start;
                case "end": return End;
                case "location": return Location;
                default: return null;
            }
        }
    }

    public class TaskItem : OutlookItem
    {
        internal override OlDefaultFolders DefaultFolder { get { return OlDefaultFolders.olFolderTasks; } }
        public DateTime StartDate { get; set; }
        public DateTime DueDate { get; set; }

        protected override object Field(string name)
        {
            switch (name.ToLowerInvariant())
            {
                case "subject": return Subject;
                case "categories": return Categories;
                case "startdate": return StartDate;
                case "duedate": return DueDate;
                default: return null;
            }
        }
    }
}
