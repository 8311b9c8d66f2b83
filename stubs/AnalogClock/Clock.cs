// Stand-in for the analog clock control (AnalogClock.Clock, an outside component): a control that draws a
// running clock face (hour symbols, small and big markers, hour/minute/second hands, centre point) in the
// colours and font the program sets. Only the members the program calls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace AnalogClock
{
    public class Hand { public Color Color { get; set; } = Color.Black; public bool Visible { get; set; } = true; }
    public class CenterPoint { public Color Color { get; set; } = Color.Black; }
    public class Marker { public Color Color { get; set; } = Color.Black; }
    public class Symbol : Marker { public Font Font { get; set; } = new Font("Arial", 8f); }

    public partial class Clock : Control
    {
        readonly Timer timer = new Timer { Interval = 1000 };
        public Hand HourHand { get; } = new Hand();
        public Hand MinuteHand { get; } = new Hand();
        public Hand SecondHand { get; } = new Hand();
        public CenterPoint CenterPoint { get; } = new CenterPoint();
        public List<Symbol> Symbols { get; } = new List<Symbol>();          // 1 … 12
        public List<Marker> SmallMarkers { get; } = new List<Marker>();     // the 48 minute marks between the hours
        public List<Marker> BigMarkers { get; } = new List<Marker>();       // the 12 hour marks

        public bool Running { get => timer.Enabled; set { timer.Enabled = value; Invalidate(); } }

        public Clock()
        {
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            for (int i = 0; i < 12; i++) { Symbols.Add(new Symbol()); BigMarkers.Add(new Marker()); }
            for (int i = 0; i < 48; i++) SmallMarkers.Add(new Marker());
            timer.Tick += (s, e) => Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            float r = Math.Min(Width, Height) / 2f - 2, cx = Width / 2f, cy = Height / 2f;
            PointF At(double minutes, float radius) => new PointF(cx + radius * (float)Math.Sin(minutes * Math.PI / 30), cy - radius * (float)Math.Cos(minutes * Math.PI / 30));
            void Line(Color c, float width, double minutes, float from, float to) { using (var p = new Pen(c, width) { StartCap = LineCap.Round, EndCap = LineCap.Round }) g.DrawLine(p, At(minutes, from), At(minutes, to)); }

            for (int i = 0, small = 0; i < 60; i++)
                if (i % 5 == 0) Line(BigMarkers[i / 5].Color, 2.5f, i, r * 0.86f, r);
                else Line(SmallMarkers[small++].Color, 1f, i, r * 0.94f, r);
            using (var f = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                for (int h = 1; h <= 12; h++)
                    using (var b = new SolidBrush(Symbols[h - 1].Color))
                    {
                        PointF p = At(h * 5, r * 0.70f);
                        g.DrawString(h.ToString(), Symbols[h - 1].Font, b, p.X, p.Y, f);
                    }

            DateTime t = DateTime.Now;
            if (HourHand.Visible) Line(HourHand.Color, 4f, (t.Hour % 12 + t.Minute / 60.0) * 5, 0, r * 0.5f);
            if (MinuteHand.Visible) Line(MinuteHand.Color, 3f, t.Minute + t.Second / 60.0, 0, r * 0.75f);
            if (SecondHand.Visible) Line(SecondHand.Color, 1f, t.Second, -r * 0.1f, r * 0.85f);
            using (var b = new SolidBrush(CenterPoint.Color)) g.FillEllipse(b, cx - 3, cy - 3, 6, 6);
            base.OnPaint(e);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) timer.Dispose();
            base.Dispose(disposing);
        }
    }
}
