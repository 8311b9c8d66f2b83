// Stand-in for the report engine (CrystalDecisions.CrystalReports.Engine, .ReportSource and .Shared, an outside
// library). A report engine is not rebuilt: a report document reads the rows the program wrote into the report
// database (tables Head and Event) through the Access ODBC driver and lays them out as plain text pages, which
// the viewer (Viewer.cs) shows and prints. Only the members the program calls.
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Drawing;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class Section { }

    public class Sections
    {
        readonly List<Section> items = new List<Section>();
        public Section this[int index] { get { while (items.Count <= index) items.Add(new Section()); return items[index]; } }
    }

    public class ReportDefinition { public Sections Sections { get; } = new Sections(); }

    public class ReportDocument : System.ComponentModel.Component
    {
        // One printed row: a label column, a text column, bold for the report title.
        internal struct Row { public string Label, Text; public bool Bold; }
        internal List<Row> Rows;
        string server;

        public ReportDefinition ReportDefinition { get; } = new ReportDefinition();

        // server: the report database file.
        public void SetDatabaseLogon(string user, string password, string server, string database) { this.server = server; }

        // Reads the header row(s) and the event rows of the report database.
        internal virtual void Read()
        {
            var rows = new List<Row>();
            // Only the server given to SetDatabaseLogon is used here, as the path of the Access
            // database file, and the user, password and database arguments are dropped; the real
            // engine applies all four as logon information to the report's tables.
            using (var c = new OdbcConnection("Driver={Microsoft Access Driver (*.mdb)};DBQ=" + server))
            {
                c.Open();
                var labels = new[] { "", "", "", "" };
                using (var r = new OdbcCommand("SELECT * FROM Head", c).ExecuteReader())
                    while (r.Read())
                    {
                        rows.Add(new Row { Text = Str(r["Name"]), Bold = true });
                        rows.Add(new Row { Text = Str(r["Calendar"]) });
                        labels = new[] { Str(r["Subject"]), Str(r["Location"]), Str(r["Start"]), Str(r["End"]) };
                    }
                using (var r = new OdbcCommand("SELECT * FROM Event", c).ExecuteReader())
                    while (r.Read())
                    {
                        bool allDay = !(r["IsAllDayEvent"] is DBNull) && Convert.ToInt32(r["IsAllDayEvent"]) != 0;
                        rows.Add(new Row());
                        rows.Add(new Row { Label = labels[0], Text = Str(r["Subject"]) });
                        rows.Add(new Row { Label = labels[1], Text = Str(r["Location"]) });
                        rows.Add(new Row { Label = labels[2], Text = Date(r["StartDateTime"], allDay) });
                        rows.Add(new Row { Label = labels[3], Text = Date(r["EndDateTime"], allDay) });
                        rows.Add(new Row());
                        rows.Add(new Row { Text = Str(r["Body"]) });
                    }
            }
            Rows = rows;
        }

        static string Str(object v) => v is DBNull ? "" : v.ToString();
        static string Date(object v, bool allDay) => v is DateTime d ? d.ToString(allDay ? "d" : "g") : Str(v);

        // Splits the rows into pages of positioned lines that fit bounds; words wrap within the text column.
        internal List<List<(PointF At, string Text, bool Bold)>> Layout(Graphics g, RectangleF bounds)
        {
            var pages = new List<List<(PointF, string, bool)>> { new List<(PointF, string, bool)>() };
            using (Font font = new Font("Arial", 10f), bold = new Font("Arial", 14f, FontStyle.Bold))
            {
                float labelWidth = 0, y = bounds.Top;
                foreach (Row row in Rows) if (!string.IsNullOrEmpty(row.Label)) labelWidth = Math.Max(labelWidth, g.MeasureString(row.Label, font).Width + 10);
                foreach (Row row in Rows)
                {
                    Font f = row.Bold ? bold : font;
                    float x = bounds.Left + (string.IsNullOrEmpty(row.Label) ? 0 : labelWidth), h = f.GetHeight(g);
                    var lines = Wrap(g, row.Text ?? "", f, bounds.Right - x);
                    for (int i = 0; i < lines.Count; i++)
                    {
                        if (y + h > bounds.Bottom && pages[pages.Count - 1].Count > 0) { pages.Add(new List<(PointF, string, bool)>()); y = bounds.Top; }
                        if (i == 0 && !string.IsNullOrEmpty(row.Label)) pages[pages.Count - 1].Add((new PointF(bounds.Left, y), row.Label, false));
                        pages[pages.Count - 1].Add((new PointF(x, y), lines[i], row.Bold));
                        y += h;
                    }
                }
            }
            return pages;
        }

        static List<string> Wrap(Graphics g, string text, Font f, float width)
        {
            var lines = new List<string>();
            foreach (string paragraph in text.Replace("\r\n", "\n").Split('\n'))
            {
                string line = "";
                foreach (string word in paragraph.Split(' '))
                {
                    string longer = line.Length == 0 ? word : line + " " + word;
                    if (line.Length > 0 && g.MeasureString(longer, f).Width > width) { lines.Add(line); line = word; }
                    else line = longer;
                }
                lines.Add(line);
            }
            return lines;
        }

        internal static void DrawPage(Graphics g, List<(PointF At, string Text, bool Bold)> page)
        {
            using (Font font = new Font("Arial", 10f), bold = new Font("Arial", 14f, FontStyle.Bold))
                foreach (var line in page) g.DrawString(line.Text, line.Bold ? bold : font, Brushes.Black, line.At);
        }
    }

    // A report compiled into the program: its definition is the embedded resource FullResourceName.
    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }
        public virtual bool NewGenerator { get; set; }
        public virtual string FullResourceName { get; set; }

        internal override void Read()
        {
            // The embedded resource is only checked for presence and its content is never read, so
            // every report class lays out the same Head and Event rows through base.Read; the real
            // report class loads its report definition from that resource.
            if (GetType().Assembly.GetManifestResourceStream(FullResourceName) == null)
                throw new InvalidOperationException("Load report failed: resource " + FullResourceName + " not found.");
            base.Read();
        }
    }
}

namespace CrystalDecisions.ReportSource
{
    public interface ICachedReport
    {
        bool IsCacheable { get; set; }
        bool ShareDBLogonInfo { get; set; }
        TimeSpan CacheTimeOut { get; set; }
        CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport();
        string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request);
    }

    public static class CachedReportConstants { public static readonly TimeSpan DEFAULT_TIMEOUT = TimeSpan.FromHours(48); }
}

namespace CrystalDecisions.Shared
{
    public class RequestContext { }
    public class ExportOptions { }
}
