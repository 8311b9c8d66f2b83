// Stand-in for the calendar ActiveX control (AxCalendarControl): a plain renderer of the day, work
// week, full week, week and month views over the data provider, with mouse selection of time
// ranges and events, drag move/resize, F2 subject editing, reminders and the control's events.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using XtremeCalendarControl;
namespace AxXtremeCalendarControl
{
    public partial class AxCalendarControl : Control
    {
        CalendarViewType viewType = CalendarViewType.xtpCalendarDayView;
        CalendarDataProvider provider;
        bool populatedOpen;
        DateTime anchor = DateTime.Today;
        internal readonly List<CalendarViewDay> DayList = new List<CalendarViewDay>();
        internal readonly HashSet<string> SelectedKeys = new HashSet<string>();
        internal Point LastMouse;
        readonly VScrollBar scroll = new VScrollBar { Dock = DockStyle.Right };
        CalendarThemeOffice2007 theme = new CalendarThemeOffice2007 { BaseColor = 0xA0A0A0 };
        readonly Timer reminderTimer = new Timer();
        HashSet<string> dueKeys = new HashSet<string>();
        readonly HashSet<string> dismissedKeys = new HashSet<string>();
        bool inReminderTick;

        public AxCalendarControl()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            BackColor = Color.White;
            ActiveView = new CalendarView(this);
            DayView = new CalendarDayView(this);
            Options = new CalendarOptions(this);
            scroll.ValueChanged += delegate { Invalidate(); };
            Controls.Add(scroll);
            reminderTimer.Tick += ReminderTick;
            RebuildDays(false);
            ActiveView.Selection.Begin = anchor.AddHours(8);
            ActiveView.Selection.End = ActiveView.Selection.Begin.AddMinutes(DayView.TimeScale);
        }

        /// <summary>
        /// Each event here is typed EventHandler&lt;T&gt;, unlike a Windows Forms ActiveX wrapper
        /// generated from a type library, which declares its own delegate type per event (taking
        /// the sender and the same event-argument class); handlers written as (sender, e) lambdas
        /// or methods with that shape fit either form.
        /// </summary>
        public event EventHandler<_DCalendarControlEvents_MouseDownEvent> MouseDownEvent;
        public event EventHandler<_DCalendarControlEvents_MouseUpEvent> MouseUpEvent;
        public event EventHandler<_DCalendarControlEvents_KeyDownEvent> KeyDownEvent;
        public event EventHandler<_DCalendarControlEvents_SelectionChangedEvent> SelectionChanged;
        public event EventHandler<_DCalendarControlEvents_EventAddedExEvent> EventAddedEx;
        public event EventHandler<_DCalendarControlEvents_EventChangedExEvent> EventChangedEx;
        public event EventHandler<_DCalendarControlEvents_EventDeletedExEvent> EventDeletedEx;
        public event EventHandler<_DCalendarControlEvents_OnRemindersEvent> OnReminders;
        public event EventHandler<_DCalendarControlEvents_BeforeEditOperationEvent> BeforeEditOperation;
        public event EventHandler DblClick;
        public event EventHandler ViewChanged;

        public CalendarView ActiveView { get; }
        public CalendarDayView DayView { get; }
        public CalendarOptions Options { get; }
        public CalendarPrintOptions PrintOptions { get; } = new CalendarPrintOptions();
        public CalendarPrintPreviewOptions PrintPreviewOptions { get; } = new CalendarPrintPreviewOptions();
        public CalendarReminders Reminders { get; } = new CalendarReminders();
        public CalendarDataProvider DataProvider { get { return provider; } }
        public bool UseMultiColumnWeekMode { get; set; }

        public CalendarViewType ViewType
        {
            get { return viewType; }
            set { viewType = value; RebuildDays(true); }
        }

        internal bool IsDayType
        {
            get { return viewType == CalendarViewType.xtpCalendarDayView || viewType == CalendarViewType.xtpCalendarWorkWeekView || viewType == CalendarViewType.xtpCalendarFullWeekView; }
        }

        internal static string Key(CalendarEvent ev) { return ev.Id + "|" + ev.StartTime.Ticks; }

        // Takes the Jet connection string of the calendar file; the program opens or creates it.
        public void SetDataProvider(string connectionString)
        {
            if (provider != null)
            {
                provider.EventAdded -= ProviderAdded;
                provider.EventChanged -= ProviderChanged;
                provider.EventDeleted -= ProviderDeleted;
            }
            provider = new CalendarDataProvider(connectionString);
            provider.EventAdded += ProviderAdded;
            provider.EventChanged += ProviderChanged;
            provider.EventDeleted += ProviderDeleted;
            populatedOpen = false;
            SelectedKeys.Clear();
            Populate();
        }

        void ProviderAdded(CalendarEvent ev) { Populate(); EventAddedEx?.Invoke(this, new _DCalendarControlEvents_EventAddedExEvent { pEvent = ev }); }
        void ProviderChanged(CalendarEvent ev) { Populate(); EventChangedEx?.Invoke(this, new _DCalendarControlEvents_EventChangedExEvent { pEvent = ev }); }
        void ProviderDeleted(CalendarEvent ev) { Populate(); EventDeletedEx?.Invoke(this, new _DCalendarControlEvents_EventDeletedExEvent { pEvent = ev }); }

        public void SetTheme(CalendarThemeOffice2007 newTheme)
        {
            theme = newTheme ?? new CalendarThemeOffice2007 { BaseColor = 0xA0A0A0 };
            Invalidate();
        }

        public void RedrawControl() { Invalidate(); }

        // Reads each shown day's events from the data provider again.
        public void Populate()
        {
            bool open = provider != null && provider.IsOpen;
            foreach (var day in DayList)
            {
                day.Events.Clear();
                if (open)
                    foreach (CalendarEvent ev in provider.RetrieveDayEvents(day.Date))
                        day.Events.Add(new CalendarViewEvent(this, ev));
                day.Events.Sort((a, b) => IsLong(a.Event) != IsLong(b.Event) ? (IsLong(a.Event) ? -1 : 1) : a.Event.StartTime.CompareTo(b.Event.StartTime));
            }
            populatedOpen = open;
            Invalidate();
        }

        internal void EnsurePopulated()
        {
            if (!populatedOpen && provider != null && provider.IsOpen) Populate();
        }

        // All-day events and events that run past midnight go to the all-day area.
        internal static bool IsLong(CalendarEvent ev)
        {
            return ev.AllDayEvent || (ev.EndTime > ev.StartTime && ev.StartTime.Date != ev.EndTime.AddTicks(-1).Date);
        }

        internal void RebuildDays(bool viewChanged)
        {
            var old = DayList.Select(d => d.Date).ToList();
            DayList.Clear();
            DateTime d0 = anchor.Date;
            int first = ((Options.FirstDayOfTheWeek - 1) % 7 + 7) % 7;
            Func<DateTime, DateTime> weekStart = x => x.AddDays(-(((int)x.DayOfWeek - first + 7) % 7));
            switch (viewType)
            {
                case CalendarViewType.xtpCalendarDayView:
                    DayList.Add(new CalendarViewDay(d0));
                    break;
                case CalendarViewType.xtpCalendarWorkWeekView:
                    int mask = (Options.WorkWeekMask & 127) == 0 ? 62 : Options.WorkWeekMask;
                    for (int i = 0; i < 7; i++)
                    {
                        DateTime d = weekStart(d0).AddDays(i);
                        if ((mask & (1 << (int)d.DayOfWeek)) != 0) DayList.Add(new CalendarViewDay(d));
                    }
                    break;
                case CalendarViewType.xtpCalendarMonthView:
                    DateTime m = weekStart(new DateTime(d0.Year, d0.Month, 1));
                    for (int i = 0; i < 42; i++) DayList.Add(new CalendarViewDay(m.AddDays(i)));
                    break;
                default:
                    for (int i = 0; i < 7; i++) DayList.Add(new CalendarViewDay(weekStart(d0).AddDays(i)));
                    break;
            }
            Populate();
            UpdateScroll();
            if (viewChanged || !old.SequenceEqual(DayList.Select(d => d.Date))) ViewChanged?.Invoke(this, EventArgs.Empty);
        }

        // Moves the view to the date; with select the day (or its work-day start slot) is selected.
        internal void ShowDate(DateTime date, bool select)
        {
            anchor = date.Date;
            if (select)
            {
                var s = ActiveView.Selection;
                s.AllDay = !IsDayType;
                s.Begin = IsDayType ? anchor.Add(Options.WorkDayStartTime.TimeOfDay) : anchor;
                s.End = IsDayType ? s.Begin.AddMinutes(DayView.TimeScale) : anchor;
            }
            RebuildDays(false);
            if (select) SelectionChanged?.Invoke(this, new _DCalendarControlEvents_SelectionChangedEvent());
        }

        void Navigate(int step)
        {
            if (viewType == CalendarViewType.xtpCalendarMonthView) anchor = anchor.AddMonths(step);
            else anchor = anchor.AddDays(viewType == CalendarViewType.xtpCalendarDayView ? step : 7 * step);
            RebuildDays(false);
        }

        #region Reminders
        public void EnableReminders(bool enable)
        {
            reminderTimer.Stop();
            if (enable)
            {
                reminderTimer.Interval = 1000;
                reminderTimer.Start();
            }
            else
            {
                Reminders.List.Clear();
                dueKeys.Clear();
            }
        }

        public bool IsRemindersEnabled() { return reminderTimer.Enabled; }

        // Every due reminder is in Reminders (of a series only its latest due occurrence); OnReminders
        // fires when one falls due (or one goes away).
        void ReminderTick(object sender, EventArgs e)
        {
            reminderTimer.Interval = 15000;
            if (inReminderTick || provider == null || !provider.IsOpen) return;
            inReminderTick = true;
            try
            {
                var due = provider.RetrieveReminders(new DateTime(1900, 1, 1), DateTime.Now).Where(ev => !dismissedKeys.Contains(Key(ev)))
                    .GroupBy(ev => ev.RecurrenceState == CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence ? "p" + ev.RecurrencePattern.Id : "e" + ev.Id)
                    .Select(g => g.Last()).OrderBy(ev => ev.StartTime).ToList();
                var keys = new HashSet<string>(due.Select(Key));
                bool added = keys.Any(k => !dueKeys.Contains(k));
                bool removed = dueKeys.Any(k => !keys.Contains(k));
                Reminders.List.Clear();
                Reminders.List.AddRange(due.Select(ev => new Reminder(this, ev)));
                dueKeys = keys;
                if (added || removed)
                    OnReminders?.Invoke(this, new _DCalendarControlEvents_OnRemindersEvent { action = added ? CalendarRemindersAction.xtpCalendarRemindersFire : CalendarRemindersAction.xtpCalendarReminderDismissed });
            }
            finally { inReminderTick = false; }
        }

        // A dismissed single event loses its reminder; a dismissed occurrence stays dismissed while the program runs.
        internal void DismissReminder(Reminder reminder)
        {
            var ev = reminder.Event;
            Reminders.List.Remove(reminder);
            dueKeys.Remove(Key(ev));
            dismissedKeys.Add(Key(ev));
            if (ev.RecurrenceState != CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence)
            {
                ev.Reminder = false;
                provider.ChangeEvent(ev);
            }
            OnReminders?.Invoke(this, new _DCalendarControlEvents_OnRemindersEvent { action = CalendarRemindersAction.xtpCalendarReminderDismissed });
        }
        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing) reminderTimer.Dispose();
            base.Dispose(disposing);
        }
    }
}
