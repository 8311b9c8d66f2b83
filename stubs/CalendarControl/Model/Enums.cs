// Stand-in for the calendar ActiveX control: the enumerations of its type library that the program uses
// (values as the program stores and compares them).
namespace XtremeCalendarControl
{
    public enum CalendarEventRecurrenceState { xtpCalendarRecurrenceNotRecurring = 0, xtpCalendarRecurrenceMaster = 1, xtpCalendarRecurrenceOccurrence = 2, xtpCalendarRecurrenceException = 3 }
    public enum CalendarRecurrenceType { xtpCalendarRecurrenceDaily = 1, xtpCalendarRecurrenceWeekly = 2, xtpCalendarRecurrenceMonthly = 3, xtpCalendarRecurrenceMonthNth = 4, xtpCalendarRecurrenceYearly = 5, xtpCalendarRecurrenceYearNth = 6 }
    public enum CalendarPatternEnd { xtpCalendarPatternEndDate = 0, xtpCalendarPatternEndAfterOccurrences = 1, xtpCalendarPatternEndNoDate = 2 }
    public enum CalendarWeekDay { xtpCalendarDaySunday = 1, xtpCalendarDayMonday = 2, xtpCalendarDayTuesday = 4, xtpCalendarDayWednesday = 8, xtpCalendarDayThursday = 16, xtpCalendarDayFriday = 32, xtpCalendarDaySaturday = 64 }
    public enum CalendarViewType { xtpCalendarDayView = 0, xtpCalendarWorkWeekView = 1, xtpCalendarWeekView = 2, xtpCalendarMonthView = 3, xtpCalendarFullWeekView = 4 }
    public enum CalendarHitTestCode { xtpCalendarHitTestUnknown = 0, xtpCalendarHitTestDayArea, xtpCalendarHitTestDayHeader, xtpCalendarHitTestOutsideView }
    public enum CalendarEditOperation { xtpCalendarEO_DragMove = 1, xtpCalendarEO_DragResizeBegin, xtpCalendarEO_DragResizeEnd, xtpCalendarEO_EditSubject_ByF2 }
    public enum CalendarRemindersAction { xtpCalendarRemindersFire = 0, xtpCalendarReminderDismissed }
}
