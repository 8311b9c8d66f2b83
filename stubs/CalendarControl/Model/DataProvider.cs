// Stand-in for the calendar ActiveX control: its data provider over the calendar .mdb file, reached through
// the Access ODBC driver. Events live in the Event table and recurrence patterns in RecurrencePattern, in the
// columns the program's own SQL reads; flags are stored 1/0 (the program tests IsReminder=1, IsAllDayEvent=1),
// dates as date parameters (the driver keeps them as 'yyyy-MM-dd HH:mm:ss.000'). The rows are read once on
// Open and every change is written at once. The label list is one for all providers: the program fills it
// before and after it sets a calendar file.
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Globalization;
using System.Linq;
using System.Xml;
namespace XtremeCalendarControl
{
    public class CalendarDataProvider
    {
        static readonly CalendarEventLabels labels = new CalendarEventLabels();
        const string EventColumns = "StartDateTime, EndDateTime, IsAllDayEvent, Subject, Location, Body, BusyStatus, LabelID, IsReminder, ReminderMinutesBeforeStart, RecurrenceState, RecurrencePatternID, RExceptionStartTimeOrig, RExceptionEndTimeOrig, ISRecurrenceExceptionDeleted, Modified, CustomPropertiesXMLData";
        const string PatternColumns = "MasterEventID, PatternStartDate, PatternStartTime, PatternDuration, PatternEndMethod, PatternEndDate, PatternEndAfterOccurrences, RecurrenceType, DailyEveryWeekDayOnly, DailyIntervalDays, WeeklyIntervalWeeks, WeeklyDayOfWeekMask, MonthlyDayOfMonth, MonthlyIntervalMonths, MonthNthIntervalMonths, MonthNthWhichDay, MonthNthWhichDayMask, YearlyDayOfMonth, YearlyMonthOfYear, YearNthWhichDay, YearNthMonthOfYear, YearNthWhichDayMask";

        readonly string file;
        OdbcConnection cn;
        // Stored rows by EventID: single events, masters (with their pattern) and exceptions.
        readonly Dictionary<int, CalendarEvent> rows = new Dictionary<int, CalendarEvent>();

        public event Action<CalendarEvent> EventAdded, EventChanged, EventDeleted;

        // connectionString: "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=<file>"
        public CalendarDataProvider(string connectionString)
        {
            foreach (string part in connectionString.Split(';'))
                if (part.Trim().StartsWith("Data Source=", StringComparison.OrdinalIgnoreCase)) file = part.Substring(part.IndexOf('=') + 1).Trim();
        }

        public bool IsOpen { get { return cn != null; } }
        public CalendarEventLabels LabelList { get { return labels; } }

        public bool Open()
        {
            Close();
            try
            {
                Connect();
                Load();
            }
            catch (Exception)
            {
                Close();
            }
            return IsOpen;
        }

        public bool Create()
        {
            Close();
            try
            {
                Connect();
                Exec("CREATE TABLE Event (EventID INTEGER PRIMARY KEY AUTOINCREMENT, StartDateTime DATETIME, EndDateTime DATETIME, IsAllDayEvent INTEGER, Subject VARCHAR(255), Location VARCHAR(255), Body TEXT, BusyStatus INTEGER, LabelID INTEGER, IsReminder INTEGER, ReminderMinutesBeforeStart INTEGER, RecurrenceState INTEGER, RecurrencePatternID INTEGER, RExceptionStartTimeOrig DATETIME, RExceptionEndTimeOrig DATETIME, ISRecurrenceExceptionDeleted INTEGER, Modified DATETIME, CustomPropertiesXMLData TEXT)");
                Exec("CREATE TABLE RecurrencePattern (RecurrencePatternID INTEGER PRIMARY KEY AUTOINCREMENT, MasterEventID INTEGER, PatternStartDate DATETIME, PatternStartTime DATETIME, PatternDuration INTEGER, PatternEndMethod INTEGER, PatternEndDate DATETIME, PatternEndAfterOccurrences INTEGER, RecurrenceType INTEGER, DailyEveryWeekDayOnly INTEGER, DailyIntervalDays INTEGER, WeeklyIntervalWeeks INTEGER, WeeklyDayOfWeekMask INTEGER, MonthlyDayOfMonth INTEGER, MonthlyIntervalMonths INTEGER, MonthNthIntervalMonths INTEGER, MonthNthWhichDay INTEGER, MonthNthWhichDayMask INTEGER, YearlyDayOfMonth INTEGER, YearlyMonthOfYear INTEGER, YearNthWhichDay INTEGER, YearNthMonthOfYear INTEGER, YearNthWhichDayMask INTEGER, CustomPropertiesXMLData TEXT)");
            }
            catch (Exception)
            {
                Close();
            }
            return IsOpen;
        }

        // Every change is already in the file.
        public void Save() { }

        public void Close()
        {
            if (cn != null) cn.Close();
            cn = null;
            rows.Clear();
        }

        public CalendarEvent CreateEvent() { return new CalendarEvent(); }

        public void AddEvent(CalendarEvent ev)
        {
            ev.LastModificationTime = Now();
            Exec("INSERT INTO Event (" + EventColumns + ") VALUES (" + Marks(EventColumns) + ")", EventValues(ev));
            ev.Id = LastId("EventID", "Event");
            if (ev.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster) WritePattern(ev);
            rows[ev.Id] = Stored(ev);
            EventAdded?.Invoke(ev);
        }

        // An occurrence that is changed becomes an exception of its pattern.
        public void ChangeEvent(CalendarEvent ev)
        {
            if (Write(ev)) EventChanged?.Invoke(ev);
        }

        // An occurrence is kept as a deleted exception; an exception is marked deleted; a master goes with its
        // pattern and exceptions.
        public void DeleteEvent(CalendarEvent ev)
        {
            switch (ev.RecurrenceState)
            {
                case CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence:
                case CalendarEventRecurrenceState.xtpCalendarRecurrenceException:
                    var deleted = ev.CloneEvent();
                    deleted.Deleted = true;
                    Write(deleted);
                    break;
                case CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster:
                    Exec("DELETE FROM Event WHERE RecurrencePatternID=?", ev.RecurrencePattern.Id);
                    Exec("DELETE FROM RecurrencePattern WHERE RecurrencePatternID=?", ev.RecurrencePattern.Id);
                    Forget(ev.RecurrencePattern.Id, false);
                    break;
                default:
                    Exec("DELETE FROM Event WHERE EventID=?", ev.Id);
                    rows.Remove(ev.Id);
                    break;
            }
            EventDeleted?.Invoke(ev);
        }

        bool Write(CalendarEvent ev)
        {
            ev.LastModificationTime = Now();
            if (ev.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence)
            {
                ev.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceException;
                Exec("INSERT INTO Event (" + EventColumns + ") VALUES (" + Marks(EventColumns) + ")", EventValues(ev));
                ev.Id = LastId("EventID", "Event");
            }
            else
            {
                CalendarEvent old;
                if (!rows.TryGetValue(ev.Id, out old)) return false;
                if (old.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster && (ev.RecurrencePattern == null || ev.RecurrencePattern.ExceptionsRemoved))
                {
                    Exec("DELETE FROM Event WHERE RecurrenceState=3 AND RecurrencePatternID=?", old.RecurrencePattern.Id);
                    Forget(old.RecurrencePattern.Id, true);
                }
                if (old.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster && ev.RecurrencePattern == null)
                    Exec("DELETE FROM RecurrencePattern WHERE RecurrencePatternID=?", old.RecurrencePattern.Id);
                if (ev.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster) WritePattern(ev);
                Exec("UPDATE Event SET " + string.Join(", ", EventColumns.Split(',').Select(c => c.Trim() + "=?")) + " WHERE EventID=?", EventValues(ev).Concat(new object[] { ev.Id }).ToArray());
            }
            rows[ev.Id] = Stored(ev);
            if (ev.RecurrencePattern != null) ev.RecurrencePattern.ExceptionsRemoved = false;
            return true;
        }

        // Drops a pattern's exceptions from memory, and its master too unless exceptionsOnly.
        void Forget(int patternId, bool exceptionsOnly)
        {
            foreach (var id in rows.Where(r => r.Value.RecurrencePattern != null && r.Value.RecurrencePattern.Id == patternId
                && (!exceptionsOnly || r.Value.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceException)).Select(r => r.Key).ToList())
                rows.Remove(id);
        }

        // A stored event (single, master or exception) by EventID; occurrences (negative ids) give null.
        public CalendarEvent GetEvent(int id)
        {
            CalendarEvent ev;
            return rows.TryGetValue(id, out ev) && !ev.Deleted ? Copy(ev) : null;
        }

        // The events and occurrences that overlap the day, by start time.
        public CalendarEvents RetrieveDayEvents(DateTime day)
        {
            DateTime d0 = day.Date, d1 = d0.AddDays(1);
            var list = new CalendarEvents();
            foreach (var ev in rows.Values)
            {
                if (ev.Deleted) continue;
                if (ev.RecurrenceState != CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster)
                {
                    if (Overlaps(ev.StartTime, ev.EndTime, d0, d1)) list.Add(Copy(ev));
                    continue;
                }
                var p = ev.RecurrencePattern;
                CalendarEvent master = null;
                foreach (DateTime s in p.Starts(d1))
                    if (Overlaps(s, s.AddMinutes(p.DurationMinutes), d0, d1) && !IsException(p, s))
                        list.Add(Occurrence(master = master ?? Copy(ev), s));
            }
            list.Sort((a, b) => a.StartTime.CompareTo(b.StartTime));
            return list;
        }

        // Events and occurrences with a reminder whose reminder time (start less the minutes) is in [from, to).
        // Occurrences that start before their series was last saved, or that the program has put on the
        // pattern's list of past reminders (its occrmd_start items), are left out.
        public List<CalendarEvent> RetrieveReminders(DateTime from, DateTime to)
        {
            var list = new List<CalendarEvent>();
            var past = PastReminders();
            foreach (var ev in rows.Values)
            {
                if (ev.Deleted || !ev.Reminder) continue;
                int before = ev.ReminderMinutesBeforeStart;
                if (ev.RecurrenceState != CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster)
                {
                    DateTime r = ev.StartTime.AddMinutes(-before);
                    if (r >= from && r < to) list.Add(Copy(ev));
                    continue;
                }
                CalendarEvent master = null;
                foreach (DateTime s in ev.RecurrencePattern.Starts(to.AddMinutes(before)))
                    if (s.AddMinutes(-before) >= from && s >= ev.LastModificationTime && !IsException(ev.RecurrencePattern, s)
                        && !past.Contains(ev.RecurrencePattern.Id + "|" + s.Date.ToOADate()))
                        list.Add(Occurrence(master = master ?? Copy(ev), s));
            }
            list.Sort((a, b) => a.StartTime.CompareTo(b.StartTime));
            return list;
        }

        // "pattern id|OA day" of each occurrence the program keeps as a past reminder in the pattern's XML.
        HashSet<string> PastReminders()
        {
            var past = new HashSet<string>();
            using (var r = new OdbcCommand("SELECT RecurrencePatternID, CustomPropertiesXMLData FROM RecurrencePattern WHERE CustomPropertiesXMLData IS NOT NULL", cn).ExecuteReader())
                while (r.Read())
                {
                    var doc = new XmlDocument { XmlResolver = null };
                    doc.LoadXml(S(r[1]));
                    foreach (XmlElement e in doc.GetElementsByTagName("CustomProperty"))
                    {
                        double oa;
                        string v = e.GetAttribute("Value");
                        if (!e.GetAttribute("Name").Contains("occrmd_start[")) continue;
                        DateTime d = double.TryParse(v, NumberStyles.Float, CultureInfo.InvariantCulture, out oa) ? DateTime.FromOADate(oa) : DateTime.Parse(v, CultureInfo.CurrentCulture);
                        past.Add(I(r[0]) + "|" + d.Date.ToOADate());
                    }
                }
            return past;
        }

        static bool Overlaps(DateTime s, DateTime e, DateTime d0, DateTime d1) { return s < d1 && (e > d0 || s >= d0); }

        static bool IsException(CalendarRecurrencePattern p, DateTime s) { return p.Exceptions.Any(x => x.OrigStart.Date == s.Date); }

        // An occurrence of the master at start s; its id is negative and the same for the same day.
        static CalendarEvent Occurrence(CalendarEvent master, DateTime s)
        {
            var o = master.CloneEvent();
            o.RecurrencePattern = master.RecurrencePattern;
            o.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence;
            o.Id = -1 - (int)(((uint)master.RecurrencePattern.Id * 100003u + (uint)(s.Date - new DateTime(1900, 1, 1)).Days) & 0x3FFFFFFF);
            o.StartTime = o.OrigStart = s;
            o.EndTime = o.OrigEnd = s.AddMinutes(master.RecurrencePattern.DurationMinutes);
            return o;
        }

        // A copy for the caller; a stored exception gets the master's pattern.
        CalendarEvent Copy(CalendarEvent ev)
        {
            var c = ev.CloneEvent();
            if (c.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceException)
                c.RecurrencePattern = Copy(rows[ev.RecurrencePattern.MasterEventId]).RecurrencePattern;
            return c;
        }

        // The copy kept in memory: an exception is also listed on its master's pattern.
        CalendarEvent Stored(CalendarEvent ev)
        {
            var c = ev.CloneEvent();
            if (c.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceException)
            {
                var exceptions = rows[c.RecurrencePattern.MasterEventId].RecurrencePattern.Exceptions;
                exceptions.RemoveAll(x => x.Id == c.Id);
                exceptions.Add(c);
            }
            if (c.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster)
            {
                c.RecurrencePattern.Exceptions.Clear();
                c.RecurrencePattern.Exceptions.AddRange(rows.Values.Where(x => x.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceException && x.RecurrencePattern.Id == c.RecurrencePattern.Id));
            }
            return c;
        }

        void WritePattern(CalendarEvent ev)
        {
            var p = ev.RecurrencePattern;
            p.MasterEventId = ev.Id;
            var o = p.Options;
            object[] v = { ev.Id, D(p.StartDate.Date), D(new DateTime(1899, 12, 30) + p.StartTime.TimeOfDay), p.DurationMinutes, (int)p.EndMethod,
                D(p.EndDate), p.EndAfterOccurrences, (int)o.RecurrenceType, o.DailyEveryWeekDayOnly ? 1 : 0, o.DailyIntervalDays,
                o.WeeklyIntervalWeeks, (int)o.WeeklyDayOfWeekMask, o.MonthlyDayOfMonth, o.MonthlyIntervalMonths, o.MonthNthIntervalMonths,
                o.MonthNthWhichDay, (int)o.MonthNthWhichDayMask, o.YearlyDayOfMonth, o.YearlyMonthOfYear, o.YearNthWhichDay,
                o.YearNthMonthOfYear, (int)o.YearNthWhichDayMask };
            if (p.Id == 0)
            {
                Exec("INSERT INTO RecurrencePattern (" + PatternColumns + ") VALUES (" + Marks(PatternColumns) + ")", v);
                p.Id = LastId("RecurrencePatternID", "RecurrencePattern");
                Exec("UPDATE Event SET RecurrencePatternID=? WHERE EventID=?", p.Id, ev.Id);
            }
            else
                Exec("UPDATE RecurrencePattern SET " + string.Join(", ", PatternColumns.Split(',').Select(c => c.Trim() + "=?")) + " WHERE RecurrencePatternID=?", v.Concat(new object[] { p.Id }).ToArray());
        }

        object[] EventValues(CalendarEvent ev)
        {
            bool exception = ev.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceException;
            return new object[] { D(ev.StartTime), D(ev.EndTime), ev.AllDayEvent ? 1 : 0, ev.Subject ?? "", ev.Location ?? "", ev.Body ?? "",
                ev.BusyStatus, ev.Label, ev.Reminder ? 1 : 0, ev.ReminderMinutesBeforeStart, (int)ev.RecurrenceState,
                ev.RecurrencePattern == null ? 0 : ev.RecurrencePattern.Id, exception ? D(ev.OrigStart) : null, exception ? D(ev.OrigEnd) : null,
                ev.Deleted ? 1 : 0, D(ev.LastModificationTime), ev.CustomProperties.ToXml() };
        }

        void Load()
        {
            var patterns = new Dictionary<int, CalendarRecurrencePattern>();
            using (var r = new OdbcCommand("SELECT RecurrencePatternID, " + PatternColumns + " FROM RecurrencePattern", cn).ExecuteReader())
                while (r.Read())
                {
                    var p = new CalendarRecurrencePattern(null) { Id = I(r[0]), MasterEventId = I(r[1]), StartDate = T(r[2]), StartTime = T(r[3]), DurationMinutes = I(r[4]) };
                    p.EndDate = T(r[6]);
                    p.EndAfterOccurrences = I(r[7]);
                    p.EndMethod = (CalendarPatternEnd)I(r[5]);
                    var o = p.Options;
                    o.RecurrenceType = (CalendarRecurrenceType)I(r[8]); o.DailyEveryWeekDayOnly = I(r[9]) != 0; o.DailyIntervalDays = I(r[10]);
                    o.WeeklyIntervalWeeks = I(r[11]); o.WeeklyDayOfWeekMask = (CalendarWeekDay)I(r[12]); o.MonthlyDayOfMonth = I(r[13]);
                    o.MonthlyIntervalMonths = I(r[14]); o.MonthNthIntervalMonths = I(r[15]); o.MonthNthWhichDay = I(r[16]);
                    o.MonthNthWhichDayMask = (CalendarWeekDay)I(r[17]); o.YearlyDayOfMonth = I(r[18]); o.YearlyMonthOfYear = I(r[19]);
                    o.YearNthWhichDay = I(r[20]); o.YearNthMonthOfYear = I(r[21]); o.YearNthWhichDayMask = (CalendarWeekDay)I(r[22]);
                    patterns[p.Id] = p;
                }
            var exceptions = new List<CalendarEvent>();
            using (var r = new OdbcCommand("SELECT EventID, " + EventColumns + " FROM Event", cn).ExecuteReader())
                while (r.Read())
                {
                    var ev = new CalendarEvent
                    {
                        Id = I(r[0]), StartTime = T(r[1]), EndTime = T(r[2]), AllDayEvent = I(r[3]) != 0, Subject = S(r[4]), Location = S(r[5]), Body = S(r[6]),
                        BusyStatus = I(r[7]), Label = I(r[8]), Reminder = I(r[9]) != 0, ReminderMinutesBeforeStart = I(r[10]),
                        RecurrenceState = (CalendarEventRecurrenceState)I(r[11]), OrigStart = T(r[13]), OrigEnd = T(r[14]), Deleted = I(r[15]) != 0,
                        LastModificationTime = T(r[16])
                    };
                    ev.CustomProperties = CalendarCustomProperties.FromXml(S(r[17]));
                    CalendarRecurrencePattern p;
                    if (ev.RecurrenceState != CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring && patterns.TryGetValue(I(r[12]), out p))
                    {
                        ev.RecurrencePattern = p;
                        if (ev.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster) p.MasterEvent = ev;
                        else exceptions.Add(ev);
                    }
                    else ev.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring;
                    rows[ev.Id] = ev;
                }
            foreach (var ex in exceptions)
                if (rows.ContainsKey(ex.RecurrencePattern.MasterEventId)) ex.RecurrencePattern.Exceptions.Add(ex);
                else rows.Remove(ex.Id);
        }

        void Connect()
        {
            cn = new OdbcConnection("Driver={Microsoft Access Driver (*.mdb)};DBQ=" + file);
            cn.Open();
        }

        void Exec(string sql, params object[] values)
        {
            using (var c = new OdbcCommand(sql, cn))
            {
                foreach (object v in values) c.Parameters.AddWithValue("?", v ?? DBNull.Value);
                c.ExecuteNonQuery();
            }
        }

        int LastId(string column, string table)
        {
            using (var c = new OdbcCommand("SELECT MAX(" + column + ") FROM " + table, cn)) return I(c.ExecuteScalar());
        }

        static string Marks(string columns) { return string.Join(", ", columns.Split(',').Select(c => "?")); }
        static DateTime Now() { var n = DateTime.Now; return new DateTime(n.Year, n.Month, n.Day, n.Hour, n.Minute, n.Second); }
        static object D(DateTime d) { return d; }
        static int I(object v) { return v == null || v is DBNull ? 0 : Convert.ToInt32(v, CultureInfo.InvariantCulture); }
        static string S(object v) { return v == null || v is DBNull ? "" : Convert.ToString(v, CultureInfo.InvariantCulture); }
        static DateTime T(object v) { return v == null || v is DBNull ? DateTime.MinValue : v is DateTime ? (DateTime)v : DateTime.Parse(Convert.ToString(v, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture); }
    }
}
