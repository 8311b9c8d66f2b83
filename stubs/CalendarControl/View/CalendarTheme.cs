// Stand-in for the calendar ActiveX control: the colour theme the main window builds and hands to
// SetTheme. Colours are OLE BGR values; a colour left unset is derived from BaseColor.
using System.Drawing;
namespace XtremeCalendarControl
{
    public class CalendarThemeOffice2007
    {
        public CalendarThemeOffice2007()
        {
            WeekView = new CalendarThemeWeekView(this);
            DayView = new CalendarThemeDayView(this);
            MonthView = new CalendarThemeMonthView(this);
        }
        public uint BaseColor { get; set; } = 0xE0B080;
        public CalendarThemeWeekView WeekView { get; }
        public CalendarThemeDayView DayView { get; }
        public CalendarThemeMonthView MonthView { get; }

        internal static Color ToColor(uint bgr) { return Color.FromArgb((int)(bgr & 0xFF), (int)((bgr >> 8) & 0xFF), (int)((bgr >> 16) & 0xFF)); }
        // Mixes a BGR colour towards white by the given part.
        internal static uint Tint(uint bgr, double part)
        {
            uint r = 0;
            for (int shift = 0; shift <= 16; shift += 8)
            {
                uint ch = (bgr >> shift) & 0xFF;
                r |= (uint)(ch + (255 - ch) * part) << shift;
            }
            return r;
        }
    }
    /// <summary>
    /// In an imported type library, CalendarThemeOffice2007 would be the interface and this the
    /// class behind it. In this stub, both are plain classes, this one adds nothing, and either can
    /// be created with new.
    /// </summary>
    public class CalendarThemeOffice2007Class : CalendarThemeOffice2007 { }

    public class CalendarThemeText
    {
        internal uint? Value;
        public uint Color { get { return Value ?? 0; } set { Value = value; } }
    }

    public class CalendarThemeWeekView
    {
        internal CalendarThemeWeekView(CalendarThemeOffice2007 theme) { Day = new CalendarThemeWeekViewDay(theme); }
        public CalendarThemeWeekViewDay Day { get; }
    }
    public class CalendarThemeWeekViewDay
    {
        readonly CalendarThemeOffice2007 t;
        uint? selected;
        internal CalendarThemeWeekViewDay(CalendarThemeOffice2007 theme) { t = theme; }
        public uint BackgroundSelectedColor { get { return selected ?? CalendarThemeOffice2007.Tint(t.BaseColor, 0.7); } set { selected = value; } }
    }

    public class CalendarThemeDayView
    {
        internal CalendarThemeDayView(CalendarThemeOffice2007 theme) { TimeScale = new CalendarThemeTimeScale(theme); }
        public CalendarThemeTimeScale TimeScale { get; }
    }
    public class CalendarThemeTimeScale
    {
        readonly CalendarThemeOffice2007 t;
        uint? back, line;
        internal CalendarThemeTimeScale(CalendarThemeOffice2007 theme) { t = theme; }
        public uint BackgroundColor { get { return back ?? CalendarThemeOffice2007.Tint(t.BaseColor, 0.85); } set { back = value; } }
        public uint LineColor { get { return line ?? t.BaseColor; } set { line = value; } }
        public CalendarThemeText TimeTextBigBase { get; } = new CalendarThemeText();
        public CalendarThemeText TimeTextSmall { get; } = new CalendarThemeText();
        public CalendarThemeText AmPmText { get; } = new CalendarThemeText();
    }

    public class CalendarThemeMonthView
    {
        internal CalendarThemeMonthView(CalendarThemeOffice2007 theme) { WeekDayHeader = new CalendarThemeWeekDayHeader(theme); WeekHeader = new CalendarThemeWeekHeader(theme); }
        public CalendarThemeWeekDayHeader WeekDayHeader { get; }
        public CalendarThemeWeekHeader WeekHeader { get; }
    }
    public class CalendarThemeTextCenter { public CalendarThemeText Normal { get; } = new CalendarThemeText(); }
    public class CalendarThemeWeekDayHeader
    {
        readonly CalendarThemeOffice2007 t;
        uint? back;
        internal CalendarThemeWeekDayHeader(CalendarThemeOffice2007 theme) { t = theme; }
        public uint BaseColor { get { return back ?? CalendarThemeOffice2007.Tint(t.BaseColor, 0.5); } set { back = value; } }
        public CalendarThemeTextCenter TextCenter { get; } = new CalendarThemeTextCenter();
    }
    public class CalendarThemeWeekHeader
    {
        readonly CalendarThemeOffice2007 t;
        uint? back;
        internal CalendarThemeWeekHeader(CalendarThemeOffice2007 theme) { t = theme; }
        public uint FreeSpaceBackgroundColor { get { return back ?? CalendarThemeOffice2007.Tint(t.BaseColor, 0.5); } set { back = value; } }
        public CalendarThemeTextCenter TextCenter { get; } = new CalendarThemeTextCenter();
    }
}
