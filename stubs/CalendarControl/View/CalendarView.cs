// Stand-in for the calendar ActiveX control: the view objects the program reads through the control
// (ActiveView with its selection, days, view events and hit test; DayView; Options; Reminders;
// global settings).
using System;
using System.Collections.Generic;
using AxXtremeCalendarControl;
namespace XtremeCalendarControl
{
    public class CalendarView
    {
        readonly AxCalendarControl c;
        internal CalendarView(AxCalendarControl control) { c = control; Selection = new CalendarViewSelection(control); }
        public CalendarViewSelection Selection { get; }
        public int DaysCount { get { return c.DayList.Count; } }
        public CalendarViewDay Days(int index) { c.EnsurePopulated(); return c.DayList[index]; }
        // The end comes back exclusive: in the week and month views the selection keeps its last day.
        public void GetSelection(ref DateTime begin, ref DateTime end, ref bool allDay)
        {
            begin = Selection.Begin;
            end = c.IsDayType ? Selection.End : Selection.End.Date.AddDays(1);
            allDay = !c.IsDayType || Selection.AllDay;
        }
        public CalendarHitTestInfo HitTest() { c.EnsurePopulated(); return c.HitAt(c.LastMouse); }
        public CalendarViewEvents GetSelectedEvents()
        {
            c.EnsurePopulated();
            var r = new CalendarViewEvents();
            var seen = new HashSet<string>();
            foreach (var d in c.DayList)
                foreach (var ve in d.Events)
                    if (ve.Selected && seen.Add(AxCalendarControl.Key(ve.Event))) r.List.Add(ve);
            return r;
        }
        public void ShowDay(DateTime date, bool select) { c.ShowDate(date, select); }
        public void SelectViewEvent(CalendarViewEvent viewEvent, bool select) { viewEvent.Selected = select; c.Invalidate(); }
        public void ResetSelection() { Selection.IsValid = false; c.Invalidate(); }
        public void UnselectAllEvents() { c.SelectedKeys.Clear(); c.Invalidate(); }
    }

    public class CalendarViewSelection
    {
        readonly AxCalendarControl c;
        DateTime begin, end;
        internal CalendarViewSelection(AxCalendarControl control) { c = control; }
        public bool IsValid { get; internal set; }
        public DateTime Begin { get { return begin; } set { begin = value; IsValid = true; c.Invalidate(); } }
        public DateTime End { get { return end; } set { end = value; IsValid = true; c.Invalidate(); } }
        public bool AllDay { get; set; }
        public int GroupIndex { get; set; }
    }

    public class CalendarViewDay
    {
        internal readonly List<CalendarViewEvent> Events = new List<CalendarViewEvent>();
        internal CalendarViewDay(DateTime date) { Date = date; }
        public DateTime Date { get; }
        public int ViewEventsCount { get { return Events.Count; } }
        public CalendarViewEvent ViewEvents(int index) { return Events[index]; }
    }

    public class CalendarViewEvent
    {
        readonly AxCalendarControl c;
        internal CalendarViewEvent(AxCalendarControl control, CalendarEvent ev) { c = control; Event = ev; }
        public CalendarEvent Event { get; }
        public bool Selected
        {
            get { return c.SelectedKeys.Contains(AxCalendarControl.Key(Event)); }
            set { if (value) c.SelectedKeys.Add(AxCalendarControl.Key(Event)); else c.SelectedKeys.Remove(AxCalendarControl.Key(Event)); }
        }
    }

    public class CalendarViewEvents
    {
        internal readonly List<CalendarViewEvent> List = new List<CalendarViewEvent>();
        public int Count { get { return List.Count; } }
        public CalendarViewEvent this[int index] { get { return List[index]; } }
    }

    public class CalendarHitTestInfo
    {
        public CalendarHitTestCode HitCode { get; internal set; }
        public DateTime HitDateTime { get; internal set; }
        public bool TimePartValid { get; internal set; }
        public CalendarViewDay ViewDay { get; internal set; }
        public CalendarViewEvent ViewEvent { get; internal set; }
    }

    public class CalendarDayView
    {
        readonly AxCalendarControl c;
        int timeScale = 30;
        internal CalendarDayView(AxCalendarControl control) { c = control; }
        // Minutes per row of the time grid.
        public int TimeScale { get { return timeScale; } set { timeScale = Math.Max(1, Math.Min(60, value)); c.UpdateScroll(); c.Invalidate(); } }
        public void ScrollToWorkDayBegin() { c.ScrollToSlot((int)(c.Options.WorkDayStartTime.TimeOfDay.TotalMinutes / timeScale)); }
        public bool DF_Mode { get; set; }
        public bool DraftMode { get; set; }
    }

    public class CalendarOptions
    {
        readonly AxCalendarControl c;
        int firstDay = 1, weekMask = 62;
        internal CalendarOptions(AxCalendarControl control) { c = control; }
        public DateTime WorkDayStartTime { get; set; } = DateTime.MinValue.AddHours(8);
        public DateTime WorkDayEndTime { get; set; } = DateTime.MinValue.AddHours(17);
        public bool MonthViewCompressWeekendDays { get; set; }
        // 1 = Sunday ... 7 = Saturday.
        public int FirstDayOfTheWeek { get { return firstDay; } set { firstDay = value; c.RebuildDays(false); } }
        // Sum of the day bits (Sunday 1, Monday 2, ... Saturday 64) shown by the work week view.
        public int WorkWeekMask { get { return weekMask; } set { weekMask = value; c.RebuildDays(false); } }
        public bool EnableAddNewTooltip { get; set; }
        public bool EnablePrevNextEventButtons { get; set; }
        public bool EnableInPlaceCreateEvent { get; set; }
        public bool EnableInPlaceEditEventSubject_AfterEventResize { get; set; }
        public bool EnableInPlaceEditEventSubject_ByMouseClick { get; set; }
        public bool EnableInPlaceEditEventSubject_ByTab { get; set; }
        public bool EnableInPlaceEditEventSubject_ByF2 { get; set; } = true;
    }

    public class Reminder
    {
        readonly AxCalendarControl c;
        internal Reminder(AxCalendarControl control, CalendarEvent ev) { c = control; Event = ev; }
        public CalendarEvent Event { get; }
        public void Dismiss() { c.DismissReminder(this); }
    }

    public class CalendarReminders
    {
        internal readonly List<Reminder> List = new List<Reminder>();
        public int Count { get { return List.Count; } }
        public Reminder this[int index] { get { return List[index]; } }
    }

    public interface ICalendarGlobalSettings { string ResourceFile { get; set; } }
    public class CalendarGlobalSettings : ICalendarGlobalSettings { public string ResourceFile { get; set; } }
}
