// Stand-in for the calendar ActiveX control: print options, the page setup dialog, print preview
// and printing of the active view through System.Drawing.Printing.
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using XtremeCalendarControl;
namespace XtremeCalendarControl
{
    public class CalendarPrintPageHeaderFooter { public string FormatString { get; set; } = ""; }

    // Margins are in hundredths of an inch; PrintFrom/PrintTo are times of day.
    public class CalendarPrintOptions
    {
        public int BlackWhiteContrast { get; set; }
        public bool BlackWhitePrinting { get; set; }
        public bool Landscape { get; set; } = true;
        public int MarginBottom { get; set; } = 50;
        public int MarginLeft { get; set; } = 50;
        public int MarginRight { get; set; } = 50;
        public int MarginTop { get; set; } = 50;
        public bool PrintDateHeader { get; set; }
        public bool PrintFromToExactly { get; set; }
        public DateTime PrintFrom { get; set; } = DateTime.FromOADate(8.0 / 24);
        public DateTime PrintTo { get; set; } = DateTime.FromOADate(17.0 / 24);
        public CalendarPrintPageHeaderFooter Header { get; } = new CalendarPrintPageHeaderFooter();
        public CalendarPrintPageHeaderFooter Footer { get; } = new CalendarPrintPageHeaderFooter();
    }

    public class CalendarPrintPreviewOptions { public string Title { get; set; } = ""; }
}
namespace AxXtremeCalendarControl
{
    public partial class AxCalendarControl
    {
        // The page setup dialog of the print options; True when confirmed.
        public bool ShowPrintPageSetup()
        {
            var o = PrintOptions;
            using (var f = new Form { Text = "Page Setup", FormBorderStyle = FormBorderStyle.FixedDialog, MaximizeBox = false, MinimizeBox = false, StartPosition = FormStartPosition.CenterParent, ClientSize = new Size(380, 330) })
            {
                int y = 10;
                Func<string, Control, Control> row = (label, c) =>
                {
                    f.Controls.Add(new Label { Text = label, Left = 10, Top = y + 3, Width = 170 });
                    c.Left = 190; c.Top = y; c.Width = 170;
                    f.Controls.Add(c);
                    y += 28;
                    return c;
                };
                Func<int, NumericUpDown> num = v => new NumericUpDown { Maximum = 1000, Value = Math.Max(0, Math.Min(1000, v)) };
                var landscape = (CheckBox)row("Landscape", new CheckBox { Checked = o.Landscape });
                var top = (NumericUpDown)row("Margin top", num(o.MarginTop));
                var bottom = (NumericUpDown)row("Margin bottom", num(o.MarginBottom));
                var left = (NumericUpDown)row("Margin left", num(o.MarginLeft));
                var right = (NumericUpDown)row("Margin right", num(o.MarginRight));
                var dateHeader = (CheckBox)row("Date header", new CheckBox { Checked = o.PrintDateHeader });
                var bw = (CheckBox)row("Black and white", new CheckBox { Checked = o.BlackWhitePrinting });
                var exactly = (CheckBox)row("Print from - to", new CheckBox { Checked = o.PrintFromToExactly });
                var from = (DateTimePicker)row("From", new DateTimePicker { Format = DateTimePickerFormat.Time, ShowUpDown = true, Value = DateTime.Today.Add(o.PrintFrom.TimeOfDay) });
                var to = (DateTimePicker)row("To", new DateTimePicker { Format = DateTimePickerFormat.Time, ShowUpDown = true, Value = DateTime.Today.Add(o.PrintTo.TimeOfDay) });
                var header = (TextBox)row("Header", new TextBox { Text = o.Header.FormatString });
                var footer = (TextBox)row("Footer", new TextBox { Text = o.Footer.FormatString });
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Left = 190, Top = y + 4, Width = 80 };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Left = 280, Top = y + 4, Width = 80 };
                f.Controls.Add(ok);
                f.Controls.Add(cancel);
                f.AcceptButton = ok;
                f.CancelButton = cancel;
                f.ClientSize = new Size(380, y + 40);
                if (f.ShowDialog(FindForm()) != DialogResult.OK) return false;
                o.Landscape = landscape.Checked;
                o.MarginTop = (int)top.Value;
                o.MarginBottom = (int)bottom.Value;
                o.MarginLeft = (int)left.Value;
                o.MarginRight = (int)right.Value;
                o.PrintDateHeader = dateHeader.Checked;
                o.BlackWhitePrinting = bw.Checked;
                o.PrintFromToExactly = exactly.Checked;
                o.PrintFrom = DateTime.FromOADate(0).Add(from.Value.TimeOfDay);
                o.PrintTo = DateTime.FromOADate(0).Add(to.Value.TimeOfDay);
                o.Header.FormatString = header.Text;
                o.Footer.FormatString = footer.Text;
                return true;
            }
        }

        // Shows the printout of the active view as a page image.
        public void PrintPreview(bool showPrintDialog)
        {
            using (var page = RenderPage())
            using (var f = new Form { Text = PrintPreviewOptions.Title, Width = 900, Height = 700, StartPosition = FormStartPosition.CenterParent, AutoScroll = true, BackColor = Color.Gray })
            {
                f.Controls.Add(new PictureBox { Image = page, SizeMode = PictureBoxSizeMode.AutoSize, Left = 10, Top = 10 });
                f.ShowDialog(FindForm());
            }
        }

        // Prints the active view; with no printer installed the page is only rendered.
        public void PrintCalendar2(bool showPrintDialog)
        {
            if (PrinterSettings.InstalledPrinters.Count == 0) { RenderPage().Dispose(); return; }
            using (var doc = new PrintDocument { DocumentName = PrintPreviewOptions.Title })
            {
                doc.DefaultPageSettings.Landscape = PrintOptions.Landscape;
                doc.DefaultPageSettings.Margins = new Margins(PrintOptions.MarginLeft, PrintOptions.MarginRight, PrintOptions.MarginTop, PrintOptions.MarginBottom);
                doc.PrintPage += (s, e) => PrintPage(e.Graphics, e.MarginBounds);
                if (showPrintDialog)
                    using (var dlg = new PrintDialog { Document = doc })
                        if (dlg.ShowDialog(FindForm()) != DialogResult.OK) return;
                doc.Print();
            }
        }

        // An A4 page at 100 dpi, so that one pixel is one hundredth of an inch as on a printer.
        Bitmap RenderPage()
        {
            var o = PrintOptions;
            int w = o.Landscape ? 1169 : 827, h = o.Landscape ? 827 : 1169;
            var bmp = new Bitmap(w, h);
            bmp.SetResolution(100, 100);
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                PrintPage(g, Rectangle.FromLTRB(o.MarginLeft, o.MarginTop, w - o.MarginRight, h - o.MarginBottom));
            }
            return bmp;
        }

        void PrintPage(Graphics g, Rectangle area)
        {
            var o = PrintOptions;
            EnsurePopulated();
            using (var font = new Font(Font.FontFamily, 8f))
            using (var big = new Font(Font.FontFamily, 11f, FontStyle.Bold))
            {
                int lh = font.Height + 4;
                if (o.Header.FormatString.Length > 0) { TextRenderer.DrawText(g, o.Header.FormatString, font, new Rectangle(area.X, area.Y, area.Width, lh), Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.NoPrefix); area = Rectangle.FromLTRB(area.Left, area.Top + lh, area.Right, area.Bottom); }
                if (o.Footer.FormatString.Length > 0) { TextRenderer.DrawText(g, o.Footer.FormatString, font, new Rectangle(area.X, area.Bottom - lh, area.Width, lh), Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.NoPrefix); area = Rectangle.FromLTRB(area.Left, area.Top, area.Right, area.Bottom - lh); }
                if (o.PrintDateHeader && DayList.Count > 0)
                {
                    string title = DayList[0].Date.ToLongDateString() + (DayList.Count > 1 ? " - " + DayList[DayList.Count - 1].Date.ToLongDateString() : "");
                    TextRenderer.DrawText(g, title, big, new Rectangle(area.X, area.Y, area.Width, big.Height + 6), Color.Black, TextFormatFlags.Left | TextFormatFlags.NoPrefix);
                    area = Rectangle.FromLTRB(area.Left, area.Top + big.Height + 8, area.Right, area.Bottom);
                }
                // The day views print the work day, or PrintFrom to PrintTo when printing exactly.
                DateTime from = o.PrintFromToExactly ? o.PrintFrom : Options.WorkDayStartTime, to = o.PrintFromToExactly ? o.PrintTo : Options.WorkDayEndTime;
                int first = (int)(from.TimeOfDay.TotalMinutes / DayView.TimeScale);
                int slots = Math.Max(1, (int)Math.Ceiling(to.TimeOfDay.TotalMinutes / DayView.TimeScale) - first);
                var L = BuildLayout(area, first, lh, lh, font);
                L.SlotH = Math.Max(4, (area.Bottom - L.GridTop) / slots);
                L = BuildLayout(area, first, lh, L.SlotH, font);
                L.GridBottom = Math.Min(area.Bottom, L.GridTop + slots * L.SlotH);
                g.SetClip(area);
                PaintLayout(g, L, font, o.BlackWhitePrinting, true);
            }
        }
    }
}
