// Stand-in for the calendar ActiveX control: a recurrence pattern and its options, as the recurrence
// dialog sets them, and the occurrence dates they give (weeks run Monday to Sunday, as the program's own
// reminder code counts them; Nth weekday 1-4, 5 = last).
using System;
using System.Collections.Generic;
namespace XtremeCalendarControl
{
    public class CalendarRecurrencePattern
    {
        static readonly DateTime Limit = new DateTime(9000, 1, 1);
        DateTime endDate;
        int endAfter;

        internal CalendarRecurrencePattern(CalendarEvent master)
        {
            MasterEvent = master;
            EndMethod = CalendarPatternEnd.xtpCalendarPatternEndNoDate;
        }

        public int Id { get; internal set; }
        public int MasterEventId { get; internal set; }
        public CalendarEvent MasterEvent { get; internal set; }
        public DateTime StartDate { get; set; }
        public DateTime StartTime { get; set; }
        public int DurationMinutes { get; set; }
        public DateTime EndDate { get { return endDate; } set { endDate = value; EndMethod = CalendarPatternEnd.xtpCalendarPatternEndDate; } }
        public int EndAfterOccurrences { get { return endAfter; } set { endAfter = value; EndMethod = CalendarPatternEnd.xtpCalendarPatternEndAfterOccurrences; } }
        public CalendarPatternEnd EndMethod { get; set; }
        public CalendarRecurrencePatternOptions Options { get; private set; } = new CalendarRecurrencePatternOptions();
        public CalendarEvents Exceptions { get; private set; } = new CalendarEvents();
        internal bool ExceptionsRemoved;

        public void RemoveAllExceptions()
        {
            Exceptions.Clear();
            ExceptionsRemoved = true;
        }

        internal CalendarRecurrencePattern Clone(CalendarEvent master)
        {
            var c = (CalendarRecurrencePattern)MemberwiseClone();
            c.MasterEvent = master;
            c.Options = (CalendarRecurrencePatternOptions)Options.MemberwiseCopy();
            c.Exceptions = new CalendarEvents();
            c.Exceptions.AddRange(Exceptions);
            return c;
        }

        // The end of the last occurrence; with no end, a date far ahead.
        internal DateTime PatternEnd()
        {
            switch (EndMethod)
            {
                case CalendarPatternEnd.xtpCalendarPatternEndDate:
                    return endDate.Date + StartTime.TimeOfDay + TimeSpan.FromMinutes(DurationMinutes);
                case CalendarPatternEnd.xtpCalendarPatternEndAfterOccurrences:
                    DateTime last = StartDate.Date + StartTime.TimeOfDay;
                    foreach (DateTime s in Starts(DateTime.MaxValue)) last = s;
                    return last.AddMinutes(DurationMinutes);
                default:
                    return new DateTime(4500, 12, 31);
            }
        }

        // Occurrence starts in order, from the pattern start until the pattern ends or a start reaches 'until'.
        internal IEnumerable<DateTime> Starts(DateTime until)
        {
            DateTime first = StartDate.Date;
            if (until > Limit) until = Limit;
            TimeSpan time = StartTime.TimeOfDay;
            int count = 0;
            foreach (DateTime d in Days(first, until))
            {
                if (EndMethod == CalendarPatternEnd.xtpCalendarPatternEndDate && d > endDate.Date) yield break;
                if (EndMethod == CalendarPatternEnd.xtpCalendarPatternEndAfterOccurrences && count >= endAfter) yield break;
                if (d + time >= until) yield break;
                count++;
                yield return d + time;
            }
        }

        IEnumerable<DateTime> Days(DateTime first, DateTime until)
        {
            var o = Options;
            int step;
            switch (o.RecurrenceType)
            {
                case CalendarRecurrenceType.xtpCalendarRecurrenceDaily:
                    step = o.DailyEveryWeekDayOnly ? 1 : Math.Max(1, o.DailyIntervalDays);
                    for (DateTime d = first; d < until; d = d.AddDays(step))
                        if (!o.DailyEveryWeekDayOnly || (d.DayOfWeek != DayOfWeek.Saturday && d.DayOfWeek != DayOfWeek.Sunday)) yield return d;
                    break;
                case CalendarRecurrenceType.xtpCalendarRecurrenceWeekly:
                    step = Math.Max(1, o.WeeklyIntervalWeeks);
                    for (DateTime monday = first.AddDays(-(((int)first.DayOfWeek + 6) % 7)); monday < until; monday = monday.AddDays(7 * step))
                        for (int i = 0; i < 7; i++)
                        {
                            DateTime d = monday.AddDays(i);
                            if (d >= first && InMask(d, o.WeeklyDayOfWeekMask)) yield return d;
                        }
                    break;
                case CalendarRecurrenceType.xtpCalendarRecurrenceMonthly:
                case CalendarRecurrenceType.xtpCalendarRecurrenceMonthNth:
                    bool nth = o.RecurrenceType == CalendarRecurrenceType.xtpCalendarRecurrenceMonthNth;
                    step = Math.Max(1, nth ? o.MonthNthIntervalMonths : o.MonthlyIntervalMonths);
                    for (DateTime m = new DateTime(first.Year, first.Month, 1); m < until; m = m.AddMonths(step))
                    {
                        DateTime? d = nth ? Nth(m, o.MonthNthWhichDay, o.MonthNthWhichDayMask) : DayOf(m, o.MonthlyDayOfMonth);
                        if (d >= first) yield return d.Value;
                    }
                    break;
                case CalendarRecurrenceType.xtpCalendarRecurrenceYearly:
                case CalendarRecurrenceType.xtpCalendarRecurrenceYearNth:
                    for (int y = first.Year; y < until.Year + 1 && y < 9999; y++)
                    {
                        DateTime? d = o.RecurrenceType == CalendarRecurrenceType.xtpCalendarRecurrenceYearly
                            ? DayOf(new DateTime(y, Clamp(o.YearlyMonthOfYear, 12), 1), o.YearlyDayOfMonth)
                            : Nth(new DateTime(y, Clamp(o.YearNthMonthOfYear, 12), 1), o.YearNthWhichDay, o.YearNthWhichDayMask);
                        if (d >= first) yield return d.Value;
                    }
                    break;
            }
        }

        static int Clamp(int v, int max) { return Math.Min(Math.Max(v, 1), max); }

        static bool InMask(DateTime d, CalendarWeekDay mask) { return ((int)mask & (1 << (int)d.DayOfWeek)) != 0; }

        // Day n of the month, the month's last day when it is shorter.
        static DateTime? DayOf(DateTime month, int n) { return month.AddDays(Clamp(n, DateTime.DaysInMonth(month.Year, month.Month)) - 1); }

        // The which-th (1-4) or last (5) day of the month whose weekday is in the mask.
        static DateTime? Nth(DateTime month, int which, CalendarWeekDay mask)
        {
            int days = DateTime.DaysInMonth(month.Year, month.Month), seen = 0;
            if (which == 5)
            {
                for (int i = days - 1; i >= 0; i--)
                    if (InMask(month.AddDays(i), mask)) return month.AddDays(i);
                return null;
            }
            for (int i = 0; i < days; i++)
                if (InMask(month.AddDays(i), mask) && ++seen == which) return month.AddDays(i);
            return null;
        }
    }

    public class CalendarRecurrencePatternOptions
    {
        public CalendarRecurrenceType RecurrenceType { get; set; } = CalendarRecurrenceType.xtpCalendarRecurrenceDaily;
        public bool DailyEveryWeekDayOnly { get; set; }
        public int DailyIntervalDays { get; set; } = 1;
        public int WeeklyIntervalWeeks { get; set; } = 1;
        public CalendarWeekDay WeeklyDayOfWeekMask { get; set; }
        public int MonthlyDayOfMonth { get; set; } = 1;
        public int MonthlyIntervalMonths { get; set; } = 1;
        public int MonthNthIntervalMonths { get; set; } = 1;
        public int MonthNthWhichDay { get; set; } = 1;
        public CalendarWeekDay MonthNthWhichDayMask { get; set; }
        public int YearlyDayOfMonth { get; set; } = 1;
        public int YearlyMonthOfYear { get; set; } = 1;
        public int YearNthWhichDay { get; set; } = 1;
        public int YearNthMonthOfYear { get; set; } = 1;
        public CalendarWeekDay YearNthWhichDayMask { get; set; }
        internal object MemberwiseCopy() { return MemberwiseClone(); }
    }
}
