// Stand-in for the calendar ActiveX control: the event model and data provider (shell; filled in by its own files).
using System;
using System.Windows.Forms;
namespace XtremeCalendarControl
{
    public partial class CalendarEvent { }
    public partial class CalendarRecurrencePatternOptions { }
    public partial class CalendarDataProvider { }
    public enum CalendarPatternEnd { xtpCalendarPatternEndDate = 0, xtpCalendarPatternEndAfterOccurrences = 1, xtpCalendarPatternEndNoDate = 2 }
    public enum CalendarWeekDay { xtpCalendarDaySunday = 1, xtpCalendarDayMonday = 2, xtpCalendarDayTuesday = 4, xtpCalendarDayWednesday = 8, xtpCalendarDayThursday = 16, xtpCalendarDayFriday = 32, xtpCalendarDaySaturday = 64 }
}
