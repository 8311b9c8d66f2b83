// Stand-in for the report viewer (CrystalDecisions.Windows.Forms.CrystalReportViewer, an outside library): a
// control that paints the report document's plain text pages one below another and prints them through
// System.Drawing.Printing after a print dialog. Only the members the program calls.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public class CrystalReportViewer : UserControl
    {
        // An A4 page in hundredths of an inch with one-inch margins, drawn one unit per pixel.
        static readonly Rectangle Page = new Rectangle(0, 0, 827, 1169), Margins = new Rectangle(100, 100, 627, 969);
        const int Gap = 20;
        object reportSource;
        List<List<(PointF At, string Text, bool Bold)>> pages = new List<List<(PointF, string, bool)>>();

        public CrystalReportViewer()
        {
            AutoScroll = true;
            BackColor = SystemColors.AppWorkspace;
            DoubleBuffered = true;
        }

        // A report document: its rows are read now and laid out on screen pages.
        public object ReportSource
        {
            get => reportSource;
            set
            {
                reportSource = value;
                var doc = (ReportDocument)value;
                doc.Read();
                using (var bmp = new Bitmap(1, 1)) using (Graphics g = Graphics.FromImage(bmp)) pages = doc.Layout(g, Margins);
                AutoScrollMinSize = new Size(Page.Width + 2 * Gap, pages.Count * (Page.Height + Gap) + Gap);
                Invalidate();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            for (int i = 0; i < pages.Count; i++)
            {
                var state = e.Graphics.Save();
                e.Graphics.TranslateTransform(AutoScrollPosition.X + Gap, AutoScrollPosition.Y + Gap + i * (Page.Height + Gap));
                e.Graphics.FillRectangle(Brushes.White, Page);
                e.Graphics.DrawRectangle(Pens.Black, Page);
                ReportDocument.DrawPage(e.Graphics, pages[i]);
                e.Graphics.Restore(state);
            }
        }

        // Prints the report's pages, laid out again for the chosen paper, after the print dialog. With no printer
        // installed the dialog still shows and its OK prints nowhere.
        public void PrintReport()
        {
            var doc = (ReportDocument)reportSource;
            using (var print = new PrintDocument())
            using (var dialog = new PrintDialog { Document = print, UseEXDialog = true })
            {
                List<List<(PointF At, string Text, bool Bold)>> printed = null;
                int page = 0;
                print.PrintPage += (s, e) =>
                {
                    if (printed == null) printed = doc.Layout(e.Graphics, e.MarginBounds);
                    ReportDocument.DrawPage(e.Graphics, printed[page]);
                    e.HasMorePages = ++page < printed.Count;
                };
                if (dialog.ShowDialog() == DialogResult.OK && print.PrinterSettings.IsValid) print.Print();
            }
        }
    }
}
