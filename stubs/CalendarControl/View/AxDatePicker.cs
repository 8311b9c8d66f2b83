// Stand-in for the calendar ActiveX date picker (AxDatePicker): RowCount months one under another,
// optional week numbers and a today button; clicking a day selects it (Selection.Blocks(0)). Attached to
// a calendar, a clicked day is shown there as a single day and the selection follows the shown days.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using XtremeCalendarControl;
namespace AxXtremeCalendarControl
{
    /// <summary>
    /// Derives from Control and paints itself, unlike a Windows Forms ActiveX wrapper generated
    /// from a type library, which derives from AxHost and hosts the COM control.
    /// </summary>
    public class AxDatePicker : Control
    {
        const int TitleH = 20, MonthH = 146, TodayH = 27;
        DateTime firstMonth = new DateTime(DateTime.Today.Year, DateTime.Today.Month, 1);
        int rowCount = 1;
        bool showWeekNumbers;
        string textToday = "Today";

        public AxDatePicker()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            BackColor = Color.White;
            Selection = new DatePickerSelection();
        }

        public int RowCount { get { return rowCount; } set { rowCount = Math.Max(1, value); Invalidate(); } }
        public bool ShowWeekNumbers { get { return showWeekNumbers; } set { showWeekNumbers = value; Invalidate(); } }
        // 4: week 1 holds four days of the new year; 1: week 1 holds January 1.
        public int FirstWeekOfYearDays { get; set; } = 1;
        public string TextTodayButton { get { return textToday; } set { textToday = value; Invalidate(); } }
        public DatePickerSelection Selection { get; }
        AxCalendarControl calendar;

        public void AttachToCalendar(AxCalendarControl calendarControl)
        {
            calendar = calendarControl;
            calendar.ViewChanged += (s, e) =>
            {
                CalendarView view = calendar.ActiveView;
                Selection.Blocks(0).DateBegin = view.Days(0).Date;
                Selection.Blocks(0).DateEnd = view.Days(view.DaysCount - 1).Date;
                Invalidate();
            };
        }

        static DayOfWeek FirstDay { get { return CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek; } }
        int WeekW { get { return showWeekNumbers ? 24 : 0; } }
        int CellW { get { return (Width - 8 - WeekW) / 7; } }
        int CellH { get { return (MonthH - TitleH - 20) / 6; } }
        Rectangle TodayRect { get { return new Rectangle(Width / 2 - 45, RowCount * MonthH + 3, 90, TodayH - 6); } }

        static DateTime GridStart(DateTime month) { return month.AddDays(-(((int)month.DayOfWeek - (int)FirstDay + 7) % 7)); }

        Rectangle DayRect(int block, int index)
        {
            return new Rectangle(4 + WeekW + index % 7 * CellW, block * MonthH + TitleH + 18 + index / 7 * CellH, CellW, CellH);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            var sel = Selection.Blocks(0);
            var cal = CultureInfo.CurrentCulture.Calendar;
            var rule = FirstWeekOfYearDays >= 4 ? CalendarWeekRule.FirstFourDayWeek : CalendarWeekRule.FirstDay;
            using (var bold = new Font(Font, FontStyle.Bold))
            using (var small = new Font(Font.FontFamily, Font.Size * 0.8f))
                for (int m = 0; m < RowCount; m++)
                {
                    DateTime month = firstMonth.AddMonths(m), start = GridStart(month);
                    int top = m * MonthH;
                    var title = new Rectangle(0, top, Width, TitleH);
                    g.FillRectangle(SystemBrushes.Control, title);
                    TextRenderer.DrawText(g, month.ToString("MMMM yyyy"), bold, title, Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                    if (m == 0)
                    {
                        TextRenderer.DrawText(g, "<", bold, new Rectangle(2, top, 20, TitleH), Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                        TextRenderer.DrawText(g, ">", bold, new Rectangle(Width - 22, top, 20, TitleH), Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                    }
                    for (int i = 0; i < 7; i++)
                        TextRenderer.DrawText(g, start.AddDays(i).ToString("ddd").Substring(0, Math.Min(2, start.AddDays(i).ToString("ddd").Length)), Font, new Rectangle(4 + WeekW + i * CellW, top + TitleH, CellW, 16), Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                    g.DrawLine(Pens.Gray, 4 + WeekW, top + TitleH + 16, 4 + WeekW + 7 * CellW, top + TitleH + 16);
                    for (int i = 0; i < 42; i++)
                    {
                        DateTime d = start.AddDays(i);
                        var r = DayRect(m, i);
                        if (showWeekNumbers && i % 7 == 0)
                            TextRenderer.DrawText(g, cal.GetWeekOfYear(d, rule, FirstDay).ToString(), small, new Rectangle(2, r.Y, WeekW, r.Height), Color.Gray, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                        if (d.Month != month.Month) continue;
                        if (d >= sel.DateBegin.Date && d <= sel.DateEnd.Date) g.FillRectangle(SystemBrushes.Highlight, r);
                        if (d == DateTime.Today) g.DrawRectangle(Pens.Red, r.X, r.Y, r.Width - 1, r.Height - 1);
                        TextRenderer.DrawText(g, d.Day.ToString(), Font, r, d >= sel.DateBegin.Date && d <= sel.DateEnd.Date ? SystemColors.HighlightText : Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                    }
                }
            ButtonRenderer.DrawButton(g, TodayRect, TextTodayButton, Font, false, System.Windows.Forms.VisualStyles.PushButtonState.Normal);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left) return;
            if (TodayRect.Contains(e.Location))
            {
                Selection.Blocks(0).DateBegin = Selection.Blocks(0).DateEnd = DateTime.Today;
                firstMonth = new DateTime(DateTime.Today.Year, DateTime.Today.Month, 1);
            }
            else if (e.Y < TitleH && e.X < 24) firstMonth = firstMonth.AddMonths(-1);
            else if (e.Y < TitleH && e.X > Width - 24) firstMonth = firstMonth.AddMonths(1);
            else
                for (int m = 0; m < RowCount; m++)
                    for (int i = 0; i < 42; i++)
                    {
                        DateTime month = firstMonth.AddMonths(m), d = GridStart(month).AddDays(i);
                        if (d.Month == month.Month && DayRect(m, i).Contains(e.Location))
                        {
                            Selection.Blocks(0).DateBegin = Selection.Blocks(0).DateEnd = d;
                            if (calendar != null)
                            {
                                calendar.ActiveView.ShowDay(d, true);
                                calendar.ViewType = CalendarViewType.xtpCalendarDayView;
                            }
                        }
                    }
            Invalidate();
        }
    }

}
namespace XtremeCalendarControl
{
    public class DatePickerSelection
    {
        readonly DatePickerSelectionBlock block = new DatePickerSelectionBlock();
        /// <summary>
        /// The index is ignored and the one block is always returned, unlike the library's date
        /// picker, whose selection holds a list of blocks that Blocks indexes.
        /// </summary>
        public DatePickerSelectionBlock Blocks(int index) { return block; }
    }

    public class DatePickerSelectionBlock
    {
        public DateTime DateBegin { get; set; } = DateTime.Today;
        public DateTime DateEnd { get; set; } = DateTime.Today;
    }
}
