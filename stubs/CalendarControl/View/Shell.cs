// Stand-in for the calendar ActiveX control: the control and its views (shell; filled in by its own files).
using System;
using System.Windows.Forms;
namespace AxXtremeCalendarControl
{
    public partial class AxCalendarControl : Control { }
    public partial class AxDatePicker : Control { }
    public partial class _DCalendarControlEvents_SelectionChangedEvent : EventArgs { }
    public partial class _DCalendarControlEvents_OnRemindersEvent : EventArgs { }
    public partial class _DCalendarControlEvents_MouseUpEvent : EventArgs { }
    public partial class _DCalendarControlEvents_MouseDownEvent : EventArgs { }
    public partial class _DCalendarControlEvents_KeyDownEvent : EventArgs { }
    public partial class _DCalendarControlEvents_EventDeletedExEvent : EventArgs { }
    public partial class _DCalendarControlEvents_EventChangedExEvent : EventArgs { }
    public partial class _DCalendarControlEvents_EventAddedExEvent : EventArgs { }
    public partial class _DCalendarControlEvents_BeforeEditOperationEvent : EventArgs { }
}
