// Stand-in for the calendar ActiveX control: the event-argument classes of the control's events
// (the fields the main window's handlers read).
using System;
using XtremeCalendarControl;
namespace AxXtremeCalendarControl
{
    public class _DCalendarControlEvents_SelectionChangedEvent : EventArgs { }
    public class _DCalendarControlEvents_OnRemindersEvent : EventArgs { public CalendarRemindersAction action; }
    public class _DCalendarControlEvents_MouseUpEvent : EventArgs { public int button, shift, x, y; }
    public class _DCalendarControlEvents_MouseDownEvent : EventArgs { public int button, shift, x, y; }
    public class _DCalendarControlEvents_KeyDownEvent : EventArgs { public int keyCode, shift; }
    public class _DCalendarControlEvents_EventDeletedExEvent : EventArgs { public CalendarEvent pEvent; }
    public class _DCalendarControlEvents_EventChangedExEvent : EventArgs { public CalendarEvent pEvent; }
    public class _DCalendarControlEvents_EventAddedExEvent : EventArgs { public CalendarEvent pEvent; }
    public class _DCalendarControlEvents_BeforeEditOperationEvent : EventArgs
    {
        public CalendarEditOperationParameters opParams;
        public bool bCancelOperation;
    }
}
namespace XtremeCalendarControl
{
    public class CalendarEditOperationParameters
    {
        public CalendarEditOperation Operation { get; internal set; }
        public CalendarEvent DraggingEvent { get; internal set; }
    }
}
