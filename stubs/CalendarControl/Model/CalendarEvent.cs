// Stand-in for the calendar ActiveX control: an event (single, recurrence master, occurrence or exception),
// its custom properties and the events collection, as the program reads and writes them.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Security;
using System.Text;
using System.Xml;
namespace XtremeCalendarControl
{
    public class CalendarEvent
    {
        public int Id { get; internal set; }
        public string Subject { get; set; } = "";
        public string Location { get; set; } = "";
        public string Body { get; set; } = "";
        public DateTime StartTime { get; set; }
        public DateTime EndTime { get; set; }
        public bool AllDayEvent { get; set; }
        public bool Reminder { get; set; }
        public int BusyStatus { get; set; }
        public int Label { get; set; }
        public int ReminderMinutesBeforeStart { get; set; }
        public DateTime LastModificationTime { get; internal set; }
        public CalendarEventRecurrenceState RecurrenceState { get; internal set; }
        public CalendarRecurrencePattern RecurrencePattern { get; internal set; }
        public CalendarCustomProperties CustomProperties { get; internal set; } = new CalendarCustomProperties();
        // Occurrences and exceptions: the start and end the occurrence had in the pattern, and the deleted mark.
        internal DateTime OrigStart, OrigEnd;
        internal bool Deleted;

        public CalendarEvent CloneEvent()
        {
            var c = (CalendarEvent)MemberwiseClone();
            c.CustomProperties = CustomProperties.Clone();
            if (RecurrencePattern != null)
                c.RecurrencePattern = RecurrencePattern.Clone(RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster ? c : RecurrencePattern.MasterEvent);
            return c;
        }

        // A new pattern from the event's own start and length; UpdateRecurrence attaches it.
        public CalendarRecurrencePattern CreateRecurrence()
        {
            var p = new CalendarRecurrencePattern(this);
            p.StartDate = StartTime.Date;
            p.StartTime = StartTime;
            p.DurationMinutes = (int)(EndTime - StartTime).TotalMinutes;
            p.EndDate = StartTime.Date;
            p.EndMethod = CalendarPatternEnd.xtpCalendarPatternEndNoDate;
            return p;
        }

        // The event becomes the pattern's master; its times span the pattern from the first start to the last end.
        public void UpdateRecurrence(CalendarRecurrencePattern pattern)
        {
            pattern.MasterEvent = this;
            RecurrencePattern = pattern;
            RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster;
            StartTime = pattern.StartDate.Date + pattern.StartTime.TimeOfDay;
            EndTime = pattern.PatternEnd();
        }

        // Back to a single event at the pattern's first start; ChangeEvent drops the stored pattern.
        public void RemoveRecurrence()
        {
            if (RecurrencePattern != null) EndTime = StartTime.AddMinutes(RecurrencePattern.DurationMinutes);
            RecurrencePattern = null;
            RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring;
        }

        public void SetRExceptionDeleted(bool deleted) { Deleted = deleted; }
    }

    public class CalendarEvents : List<CalendarEvent> { }

    // Kept in the CustomPropertiesXMLData column as <CustomProperties><CustomProperty Name Value VariantType/>...
    public class CalendarCustomProperties
    {
        readonly Dictionary<string, object> values = new Dictionary<string, object>();

        [IndexerName("Property")]
        public object this[string name]
        {
            get { object v; return values.TryGetValue(name, out v) ? v : null; }
            set { values[name] = value; }
        }

        internal CalendarCustomProperties Clone()
        {
            var c = new CalendarCustomProperties();
            foreach (var kv in values) c.values[kv.Key] = kv.Value;
            return c;
        }

        internal string ToXml()
        {
            if (values.Count == 0) return null;
            var sb = new StringBuilder("<CustomProperties>");
            foreach (var kv in values)
            {
                int vt = kv.Value is int ? 3 : kv.Value is double ? 5 : kv.Value is DateTime ? 7 : kv.Value is bool ? 11 : 8;
                string s = kv.Value is DateTime ? ((DateTime)kv.Value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) : Convert.ToString(kv.Value, CultureInfo.InvariantCulture);
                sb.Append("<CustomProperty Name=\"").Append(SecurityElement.Escape(kv.Key)).Append("\" Value=\"").Append(SecurityElement.Escape(s ?? "")).Append("\" VariantType=\"").Append(vt).Append("\"/>");
            }
            return sb.Append("</CustomProperties>").ToString();
        }

        internal static CalendarCustomProperties FromXml(string xml)
        {
            var c = new CalendarCustomProperties();
            if (string.IsNullOrEmpty(xml)) return c;
            var doc = new XmlDocument { XmlResolver = null };
            doc.LoadXml(xml);
            foreach (XmlElement e in doc.GetElementsByTagName("CustomProperty"))
            {
                string s = e.GetAttribute("Value");
                object v;
                if (!e.HasAttribute("Value")) v = null;
                else switch (e.GetAttribute("VariantType"))
                {
                    case "3": v = int.Parse(s, CultureInfo.InvariantCulture); break;
                    case "5": v = double.Parse(s, CultureInfo.InvariantCulture); break;
                    case "7": v = DateTime.Parse(s, CultureInfo.InvariantCulture); break;
                    case "11": v = bool.Parse(s); break;
                    default: v = s; break;
                }
                c.values[e.GetAttribute("Name")] = v;
            }
            return c;
        }
    }
}
