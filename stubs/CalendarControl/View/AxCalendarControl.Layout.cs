// Stand-in for the calendar ActiveX control (AxCalendarControl): layout, drawing and hit testing of
// the views, shared by the screen and the printout.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using XtremeCalendarControl;
namespace AxXtremeCalendarControl
{
    public partial class AxCalendarControl
    {
        internal sealed class Box { public CalendarViewDay Day; public Rectangle Header, AllDay, Body; public int Hidden; }
        internal sealed class EvBox { public CalendarViewEvent VE; public Rectangle R; public bool Timed; }
        internal sealed class ViewLayout
        {
            public bool DayType;
            public Rectangle Scale, DayNames, WeekStrip;
            public int GridTop, GridBottom, RowH, SlotH, FirstSlot, SlotMin;
            public readonly List<Box> Boxes = new List<Box>();
            public readonly List<EvBox> Events = new List<EvBox>();
        }

        int RowHeight { get { return Font.Height + 5; } }
        int SlotCount { get { return 1440 / DayView.TimeScale; } }

        internal void UpdateScroll()
        {
            scroll.Visible = IsDayType;
            int visible = Math.Max(1, (ClientSize.Height - ScreenLayout(0).GridTop) / RowHeight);
            scroll.Maximum = SlotCount - 1;
            scroll.LargeChange = Math.Min(visible, SlotCount);
            scroll.Value = Math.Max(0, Math.Min(scroll.Value, SlotCount - scroll.LargeChange));
        }

        internal void ScrollToSlot(int slot)
        {
            UpdateScroll();
            scroll.Value = Math.Max(0, Math.Min(slot, SlotCount - scroll.LargeChange));
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); UpdateScroll(); }

        ViewLayout ScreenLayout(int firstSlot)
        {
            var area = ClientRectangle;
            if (IsDayType) area.Width -= scroll.Width;
            return BuildLayout(area, firstSlot, RowHeight, RowHeight, Font);
        }

        internal ViewLayout BuildLayout(Rectangle a, int firstSlot, int rowH, int slotH, Font font)
        {
            var L = new ViewLayout { DayType = IsDayType, RowH = rowH, SlotH = slotH, FirstSlot = firstSlot, SlotMin = DayView.TimeScale, GridBottom = a.Bottom };
            int n = DayList.Count;
            if (L.DayType)
            {
                int sw = TextRenderer.MeasureText("0000", font).Width + 26;
                L.Scale = new Rectangle(a.X, a.Y, sw, a.Height);
                int hh = rowH + 2;
                int allRows = Math.Max(1, DayList.Max(d => d.Events.Count(v => IsLong(v.Event))));
                int ah = allRows * rowH + 4;
                L.GridTop = a.Y + hh + ah;
                int cw = (a.Width - sw) / Math.Max(1, n);
                for (int i = 0; i < n; i++)
                {
                    int x = a.X + sw + i * cw, w = i == n - 1 ? a.Right - x : cw;
                    var box = new Box { Day = DayList[i], Header = new Rectangle(x, a.Y, w, hh), AllDay = new Rectangle(x, a.Y + hh, w, ah), Body = new Rectangle(x, L.GridTop, w, a.Bottom - L.GridTop) };
                    L.Boxes.Add(box);
                    int k = 0;
                    foreach (var ve in box.Day.Events.Where(v => IsLong(v.Event)))
                        L.Events.Add(new EvBox { VE = ve, R = new Rectangle(x + 2, box.AllDay.Y + 2 + rowH * k++, w - 5, rowH - 1) });
                    LayoutTimed(L, box);
                }
            }
            else if (viewType == CalendarViewType.xtpCalendarWeekView)
            {
                int cw = a.Width / 2, ch = a.Height / 3;
                for (int i = 0; i < n; i++)
                {
                    Rectangle r;
                    if (i < 3) r = new Rectangle(a.X, a.Y + i * ch, cw, i == 2 ? a.Bottom - a.Y - 2 * ch : ch);
                    else if (i < 5) r = new Rectangle(a.X + cw, a.Y + (i - 3) * ch, a.Width - cw, ch);
                    else if (i == 5) r = new Rectangle(a.X + cw, a.Y + 2 * ch, a.Width - cw, (a.Bottom - a.Y - 2 * ch) / 2);
                    else r = new Rectangle(a.X + cw, a.Y + 2 * ch + (a.Bottom - a.Y - 2 * ch) / 2, a.Width - cw, a.Bottom - (a.Y + 2 * ch + (a.Bottom - a.Y - 2 * ch) / 2));
                    LayoutCell(L, DayList[i], r);
                }
            }
            else
            {
                int ws = rowH;
                L.DayNames = new Rectangle(a.X + ws, a.Y, a.Width - ws, rowH);
                L.WeekStrip = new Rectangle(a.X, a.Y + rowH, ws, a.Height - rowH);
                int rows = Math.Max(1, n / 7), ch = (a.Height - rowH) / rows, cw = (a.Width - ws) / 7;
                for (int i = 0; i < n; i++)
                {
                    int c = i % 7, r = i / 7, x = a.X + ws + c * cw, y = a.Y + rowH + r * ch;
                    LayoutCell(L, DayList[i], new Rectangle(x, y, c == 6 ? a.Right - x : cw, r == rows - 1 ? a.Bottom - y : ch));
                }
            }
            return L;
        }

        // Timed events of one day column; overlapping events share the width in lanes.
        void LayoutTimed(ViewLayout L, Box box)
        {
            var timed = box.Day.Events.Where(v => !IsLong(v.Event)).ToList();
            var lanes = new int[timed.Count];
            Func<CalendarEvent, DateTime> end = ev => ev.EndTime > ev.StartTime ? ev.EndTime : ev.StartTime.AddMinutes(L.SlotMin);
            for (int i = 0; i < timed.Count;)
            {
                int first = i;
                var laneEnds = new List<DateTime>();
                DateTime clusterEnd = DateTime.MinValue;
                for (; i < timed.Count && (i == first || timed[i].Event.StartTime < clusterEnd); i++)
                {
                    var t = timed[i].Event;
                    int lane = laneEnds.FindIndex(x => x <= t.StartTime);
                    if (lane < 0) { lane = laneEnds.Count; laneEnds.Add(end(t)); } else laneEnds[lane] = end(t);
                    lanes[i] = lane;
                    if (end(t) > clusterEnd) clusterEnd = end(t);
                }
                int w = (box.Body.Width - 8) / laneEnds.Count;
                for (int j = first; j < i; j++)
                {
                    var ev = timed[j].Event;
                    double s = Math.Max(0, (ev.StartTime - box.Day.Date).TotalMinutes), e = Math.Min(1440, (end(ev) - box.Day.Date).TotalMinutes);
                    int y1 = L.GridTop + (int)((s / L.SlotMin - L.FirstSlot) * L.SlotH), y2 = L.GridTop + (int)((e / L.SlotMin - L.FirstSlot) * L.SlotH);
                    L.Events.Add(new EvBox { VE = timed[j], Timed = true, R = new Rectangle(box.Body.X + 2 + lanes[j] * w, y1 + 1, w - 2, Math.Max(3, y2 - y1 - 2)) });
                }
            }
        }

        // A week or month view cell: a header line with the date, then one line per event.
        void LayoutCell(ViewLayout L, CalendarViewDay day, Rectangle r)
        {
            var box = new Box { Day = day, Header = new Rectangle(r.X, r.Y, r.Width, L.RowH), Body = new Rectangle(r.X, r.Y + L.RowH, r.Width, r.Height - L.RowH) };
            L.Boxes.Add(box);
            int k = 0;
            foreach (var ve in day.Events)
            {
                var er = new Rectangle(r.X + 2, box.Body.Y + k * L.RowH, r.Width - 5, L.RowH - 1);
                if (er.Bottom > r.Bottom) { box.Hidden++; continue; }
                L.Events.Add(new EvBox { VE = ve, R = er });
                k++;
            }
        }

        internal CalendarHitTestInfo HitAt(Point p) { return HitIn(ScreenLayout(scroll.Value), p); }

        static CalendarHitTestInfo HitIn(ViewLayout L, Point p)
        {
            var h = new CalendarHitTestInfo { HitCode = CalendarHitTestCode.xtpCalendarHitTestUnknown };
            foreach (var b in L.Boxes)
            {
                bool inColumn = p.X >= b.Header.Left && p.X < b.Header.Right;
                if (b.Header.Contains(p))
                    return new CalendarHitTestInfo { HitCode = CalendarHitTestCode.xtpCalendarHitTestDayHeader, ViewDay = b.Day, HitDateTime = b.Day.Date };
                if (L.DayType ? inColumn && p.Y >= b.AllDay.Top && p.Y < L.GridBottom : b.Body.Contains(p))
                {
                    h.HitCode = CalendarHitTestCode.xtpCalendarHitTestDayArea;
                    h.ViewDay = b.Day;
                    h.HitDateTime = b.Day.Date;
                    if (L.DayType && p.Y >= L.GridTop)
                    {
                        h.TimePartValid = true;
                        h.HitDateTime = b.Day.Date.AddMinutes(Math.Min(1440 / L.SlotMin - 1, L.FirstSlot + (p.Y - L.GridTop) / L.SlotH) * L.SlotMin);
                    }
                    var eb = L.Events.LastOrDefault(x => x.R.Contains(p) && (!x.Timed || p.Y >= L.GridTop) && b.Day.Events.Contains(x.VE));
                    if (eb != null) h.ViewEvent = eb.VE;
                    return h;
                }
            }
            return h;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            EnsurePopulated();
            var L = ScreenLayout(scroll.Value);
            PaintLayout(e.Graphics, L, Font, false, false);
            if (dragging && dragVE != null) PaintGhost(e.Graphics, L);
        }

        static Color Gray(Color c, bool bw)
        {
            if (!bw) return c;
            int v = (c.R * 30 + c.G * 59 + c.B * 11) / 100;
            return Color.FromArgb(v, v, v);
        }

        internal void PaintLayout(Graphics g, ViewLayout L, Font font, bool bw, bool printing)
        {
            Func<uint, Color> C = bgr => Gray(CalendarThemeOffice2007.ToColor(bgr), bw);
            Color headerBack = C(CalendarThemeOffice2007.Tint(theme.BaseColor, 0.55)), line = C(CalendarThemeOffice2007.Tint(theme.BaseColor, 0.3));
            Color selBack = C(theme.WeekView.Day.BackgroundSelectedColor), offHours = Gray(Color.FromArgb(242, 242, 242), bw);
            var sel = ActiveView.Selection;
            bool selValid = sel.IsValid && !printing;
            using (var bold = new Font(font, FontStyle.Bold))
            using (var linePen = new Pen(line))
            {
                if (L.DayType)
                {
                    var ts = theme.DayView.TimeScale;
                    using (var b = new SolidBrush(C(ts.BackgroundColor))) g.FillRectangle(b, L.Scale);
                    using (var tsPen = new Pen(C(ts.LineColor)))
                    using (var big = new Font(font.FontFamily, font.Size * 1.3f))
                        for (int s = L.FirstSlot, y = L.GridTop; y < L.GridBottom && s < 1440 / L.SlotMin; s++, y += L.SlotH)
                        {
                            int min = s * L.SlotMin;
                            bool hour = min % 60 == 0;
                            g.DrawLine(tsPen, hour ? L.Scale.X + 4 : L.Scale.Right - 22, y, L.Scale.Right - 4, y);
                            if (hour) TextRenderer.DrawText(g, (min / 60).ToString(), big, new Rectangle(L.Scale.X, y, L.Scale.Width - 22, L.RowH + 4), C(ts.TimeTextBigBase.Color), TextFormatFlags.Right | TextFormatFlags.Top);
                            TextRenderer.DrawText(g, (min % 60).ToString("00"), font, new Rectangle(L.Scale.Right - 24, y, 22, L.RowH), C(ts.TimeTextSmall.Color), TextFormatFlags.Right | TextFormatFlags.Top);
                        }
                    int workBegin = (int)Options.WorkDayStartTime.TimeOfDay.TotalMinutes, workEnd = (int)Options.WorkDayEndTime.TimeOfDay.TotalMinutes;
                    foreach (var b in L.Boxes)
                    {
                        DateTime d = b.Day.Date;
                        using (var hb = new SolidBrush(headerBack)) g.FillRectangle(hb, b.Header);
                        TextRenderer.DrawText(g, d.ToString("ddd d. M.") , d == DateTime.Today ? bold : font, b.Header, Gray(Color.Black, bw), TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                        bool allDaySel = selValid && sel.AllDay && d >= sel.Begin.Date && d < sel.End;
                        using (var ab = new SolidBrush(allDaySel ? selBack : Gray(Color.FromArgb(250, 250, 250), bw))) g.FillRectangle(ab, b.AllDay);
                        for (int s = L.FirstSlot, y = L.GridTop; y < L.GridBottom && s < 1440 / L.SlotMin; s++, y += L.SlotH)
                        {
                            DateTime t = d.AddMinutes(s * L.SlotMin);
                            int min = s * L.SlotMin;
                            Color back = selValid && !sel.AllDay && t >= sel.Begin && t < sel.End ? selBack : (min >= workBegin && min < workEnd ? Gray(Color.White, bw) : offHours);
                            using (var sb = new SolidBrush(back)) g.FillRectangle(sb, b.Body.X, y, b.Body.Width, L.SlotH);
                            linePen.DashStyle = min % 60 == 0 ? DashStyle.Solid : DashStyle.Dot;
                            g.DrawLine(linePen, b.Body.X, y, b.Body.Right, y);
                        }
                        linePen.DashStyle = DashStyle.Solid;
                        g.DrawLine(linePen, b.Header.X, b.Header.Y, b.Header.X, L.GridBottom);
                        g.DrawLine(linePen, b.AllDay.X, b.AllDay.Bottom - 1, b.AllDay.Right, b.AllDay.Bottom - 1);
                    }
                }
                else
                {
                    bool month = viewType == CalendarViewType.xtpCalendarMonthView;
                    DateTime shownMonth = anchor.Date;
                    if (month)
                    {
                        var wdh = theme.MonthView.WeekDayHeader;
                        using (var b = new SolidBrush(C(wdh.BaseColor))) g.FillRectangle(b, Rectangle.Union(L.DayNames, new Rectangle(L.WeekStrip.X, L.DayNames.Y, 1, 1)));
                        for (int i = 0; i < 7 && i < L.Boxes.Count; i++)
                        {
                            var hb = L.Boxes[i].Header;
                            TextRenderer.DrawText(g, L.Boxes[i].Day.Date.ToString("dddd"), font, new Rectangle(hb.X, L.DayNames.Y, hb.Width, L.DayNames.Height), C(wdh.TextCenter.Normal.Color), TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                        }
                        var wh = theme.MonthView.WeekHeader;
                        using (var b = new SolidBrush(C(wh.FreeSpaceBackgroundColor))) g.FillRectangle(b, L.WeekStrip);
                        for (int i = 0; i < L.Boxes.Count; i += 7)
                        {
                            var r = L.Boxes[i].Header;
                            var state = g.Save();
                            g.TranslateTransform(L.WeekStrip.X, r.Y + Rectangle.Union(r, L.Boxes[i].Body).Height);
                            g.RotateTransform(-90);
                            TextRenderer.DrawText(g, L.Boxes[i].Day.Date.ToString("d. M.") + " - " + L.Boxes[i].Day.Date.AddDays(6).ToString("d. M."), font, new Rectangle(0, 0, Rectangle.Union(r, L.Boxes[i].Body).Height, L.WeekStrip.Width), C(wh.TextCenter.Normal.Color), TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                            g.Restore(state);
                        }
                    }
                    foreach (var b in L.Boxes)
                    {
                        DateTime d = b.Day.Date;
                        var cell = Rectangle.Union(b.Header, b.Body);
                        bool selected = selValid && d >= sel.Begin.Date && d <= sel.End.Date;
                        Color back = selected ? selBack : (month && d.Month != shownMonth.Month ? Gray(Color.FromArgb(240, 240, 240), bw) : Gray(Color.White, bw));
                        using (var cb = new SolidBrush(back)) g.FillRectangle(cb, cell);
                        if (!month) using (var hb = new SolidBrush(headerBack)) g.FillRectangle(hb, b.Header);
                        string text = month ? (d.Day == 1 ? d.ToString("d. MMMM") : d.Day.ToString()) : d.ToString("dddd d. MMMM");
                        TextRenderer.DrawText(g, text, d == DateTime.Today ? bold : font, b.Header, Gray(Color.Black, bw), TextFormatFlags.Right | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                        if (b.Hidden > 0) TextRenderer.DrawText(g, "...", bold, new Rectangle(cell.X, cell.Bottom - L.RowH, cell.Width - 4, L.RowH), Gray(Color.Black, bw), TextFormatFlags.Right | TextFormatFlags.Bottom);
                        g.DrawRectangle(linePen, cell.X, cell.Y, cell.Width, cell.Height);
                    }
                }
                Region clip = g.Clip;
                foreach (var eb in L.Events)
                {
                    if (eb.Timed) g.SetClip(Rectangle.FromLTRB(L.Scale.Right, L.GridTop, eb.R.Right + 2, L.GridBottom));
                    PaintEvent(g, eb, font, bw, L.DayType);
                    g.Clip = clip;
                }
            }
        }

        static readonly Color[] busyColors = { Color.White, Color.FromArgb(160, 190, 240), Color.FromArgb(40, 80, 200), Color.FromArgb(128, 0, 128) };

        void PaintEvent(Graphics g, EvBox eb, Font font, bool bw, bool dayType)
        {
            var ev = eb.VE.Event;
            var r = eb.R;
            Color fill = Color.White;
            var labels = provider != null && ev.Label > 0 ? provider.LabelList : null;
            var label = labels != null ? labels.Find(ev.Label) : null;
            if (label != null) fill = CalendarThemeOffice2007.ToColor((uint)Convert.ToInt64(label.Color));
            bool boxed = dayType || IsLong(ev) || label != null;
            if (boxed) using (var b = new SolidBrush(Gray(fill, bw))) g.FillRectangle(b, r);
            if (eb.Timed)
                using (var b = new SolidBrush(Gray(busyColors[Math.Max(0, Math.Min(3, ev.BusyStatus))], bw))) g.FillRectangle(b, r.X, r.Y, 5, r.Height);
            bool selected = eb.VE.Selected;
            if (boxed || selected)
                using (var p = new Pen(Gray(selected ? Color.Black : Color.Gray, bw), selected ? 2 : 1)) g.DrawRectangle(p, r);
            string text = ev.Subject + (string.IsNullOrEmpty(ev.Location) ? "" : " (" + ev.Location + ")");
            if (!dayType && !IsLong(ev)) text = ev.StartTime.ToString("H:mm") + " " + text;
            var tr = eb.Timed ? Rectangle.FromLTRB(r.X + 7, r.Y + 1, r.Right - 1, r.Bottom) : Rectangle.FromLTRB(r.X + 2, r.Y, r.Right - 1, r.Bottom);
            TextRenderer.DrawText(g, text, font, tr, Gray(Color.Black, bw), (eb.Timed ? TextFormatFlags.WordBreak | TextFormatFlags.Top : TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine) | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
        }
    }
}
