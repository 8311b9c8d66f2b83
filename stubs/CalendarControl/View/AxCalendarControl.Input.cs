// Stand-in for the calendar ActiveX control (AxCalendarControl): mouse and keyboard: selection of
// time ranges and events, drag move/resize of events, F2 subject editing, and the control's events.
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using XtremeCalendarControl;
namespace AxXtremeCalendarControl
{
    public partial class AxCalendarControl
    {
        bool selecting, dragging;
        CalendarViewEvent dragVE;
        CalendarEditOperation dragOp;
        Point downPoint;
        DateTime selAnchor, grabTime, newStart, newEnd;
        bool selTimed, grabTimed;
        TextBox editor;
        CalendarViewEvent editVE;

        static int ButtonCode(MouseButtons b) { return b == MouseButtons.Left ? 1 : b == MouseButtons.Right ? 2 : b == MouseButtons.Middle ? 4 : 0; }
        static int ShiftCode() { return (Control.ModifierKeys.HasFlag(Keys.Shift) ? 1 : 0) | (Control.ModifierKeys.HasFlag(Keys.Control) ? 2 : 0) | (Control.ModifierKeys.HasFlag(Keys.Alt) ? 4 : 0); }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            LastMouse = e.Location;
            EndEdit(true);
            Focus();
            if (e.Button == MouseButtons.Left)
            {
                var h = HitAt(e.Location);
                if (h.ViewEvent != null)
                {
                    SelectedKeys.Clear();
                    h.ViewEvent.Selected = true;
                    ActiveView.Selection.IsValid = false;
                    dragVE = h.ViewEvent;
                    var eb = ScreenLayout(scroll.Value).Events.FirstOrDefault(x => x.VE == dragVE && x.R.Contains(e.Location));
                    dragOp = eb != null && eb.Timed && e.Y <= eb.R.Top + 3 ? CalendarEditOperation.xtpCalendarEO_DragResizeBegin
                           : eb != null && eb.Timed && e.Y >= eb.R.Bottom - 3 ? CalendarEditOperation.xtpCalendarEO_DragResizeEnd
                           : CalendarEditOperation.xtpCalendarEO_DragMove;
                    grabTime = h.HitDateTime;
                    grabTimed = h.TimePartValid;
                    downPoint = e.Location;
                    SelectionChanged?.Invoke(this, new _DCalendarControlEvents_SelectionChangedEvent());
                }
                else if (h.ViewDay != null)
                {
                    SelectedKeys.Clear();
                    selecting = true;
                    selAnchor = h.HitDateTime;
                    selTimed = h.TimePartValid;
                    ExtendSelection(h);
                }
                Invalidate();
            }
            MouseDownEvent?.Invoke(this, new _DCalendarControlEvents_MouseDownEvent { button = ButtonCode(e.Button), shift = ShiftCode(), x = e.X, y = e.Y });
        }

        void ExtendSelection(CalendarHitTestInfo h)
        {
            var s = ActiveView.Selection;
            DateTime a = selAnchor, b = h.HitDateTime;
            if (selTimed && !h.TimePartValid) b = b.Date.Add(a.TimeOfDay);
            if (!selTimed) { a = a.Date; b = b.Date; }
            DateTime lo = a < b ? a : b, hi = a < b ? b : a;
            s.AllDay = !selTimed;
            s.Begin = lo;
            s.End = !IsDayType ? hi : selTimed ? hi.AddMinutes(DayView.TimeScale) : hi.AddDays(1);
            s.GroupIndex = 0;
            SelectionChanged?.Invoke(this, new _DCalendarControlEvents_SelectionChangedEvent());
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            LastMouse = e.Location;
            if (e.Button != MouseButtons.Left) { selecting = false; dragVE = null; dragging = false; return; }
            var h = HitAt(e.Location);
            if (selecting && h.ViewDay != null) ExtendSelection(h);
            if (dragVE != null && !dragging && (Math.Abs(e.X - downPoint.X) > 4 || Math.Abs(e.Y - downPoint.Y) > 4))
            {
                var args = new _DCalendarControlEvents_BeforeEditOperationEvent { opParams = new CalendarEditOperationParameters { Operation = dragOp, DraggingEvent = dragVE.Event } };
                BeforeEditOperation?.Invoke(this, args);
                if (args.bCancelOperation) dragVE = null; else dragging = true;
            }
            if (dragging && h.ViewDay != null)
            {
                var ev = dragVE.Event;
                var span = ev.EndTime - ev.StartTime;
                var step = TimeSpan.FromMinutes(DayView.TimeScale);
                newStart = ev.StartTime;
                newEnd = ev.EndTime;
                if (dragOp == CalendarEditOperation.xtpCalendarEO_DragResizeBegin && h.TimePartValid)
                    newStart = h.HitDateTime < ev.EndTime - step ? h.HitDateTime : ev.EndTime - step;
                else if (dragOp == CalendarEditOperation.xtpCalendarEO_DragResizeEnd && h.TimePartValid)
                    newEnd = h.HitDateTime + step > ev.StartTime + step ? h.HitDateTime + step : ev.StartTime + step;
                else if (dragOp == CalendarEditOperation.xtpCalendarEO_DragMove)
                {
                    if (grabTimed && h.TimePartValid) newStart = ev.StartTime + (h.HitDateTime - grabTime);
                    else newStart = ev.StartTime.AddDays((h.HitDateTime.Date - grabTime.Date).Days);
                    newEnd = newStart + span;
                }
                Invalidate();
            }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            LastMouse = e.Location;
            if (dragging && (newStart != dragVE.Event.StartTime || newEnd != dragVE.Event.EndTime))
            {
                var ev = dragVE.Event;
                ev.StartTime = newStart;
                ev.EndTime = newEnd;
                SelectedKeys.Clear();
                dragging = false;
                provider.ChangeEvent(ev);
                SelectedKeys.Add(Key(ev));
            }
            selecting = dragging = false;
            dragVE = null;
            Invalidate();
            MouseUpEvent?.Invoke(this, new _DCalendarControlEvents_MouseUpEvent { button = ButtonCode(e.Button), shift = ShiftCode(), x = e.X, y = e.Y });
        }

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            dragVE = null;
            DblClick?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            if (IsDayType) ScrollToSlot(scroll.Value - Math.Sign(e.Delta) * 3);
            else Navigate(-Math.Sign(e.Delta));
        }

        protected override bool IsInputKey(Keys keyData)
        {
            return (keyData & Keys.KeyCode) == Keys.PageUp || (keyData & Keys.KeyCode) == Keys.PageDown || base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            KeyDownEvent?.Invoke(this, new _DCalendarControlEvents_KeyDownEvent { keyCode = (int)e.KeyCode, shift = ShiftCode() });
            if (e.KeyCode == Keys.PageUp || e.KeyCode == Keys.PageDown) Navigate(e.KeyCode == Keys.PageUp ? -1 : 1);
            if (e.KeyCode == Keys.F2 && Options.EnableInPlaceEditEventSubject_ByF2)
            {
                var selected = ActiveView.GetSelectedEvents();
                if (selected.Count != 1) return;
                var args = new _DCalendarControlEvents_BeforeEditOperationEvent { opParams = new CalendarEditOperationParameters { Operation = CalendarEditOperation.xtpCalendarEO_EditSubject_ByF2, DraggingEvent = selected[0].Event } };
                BeforeEditOperation?.Invoke(this, args);
                if (!args.bCancelOperation) BeginEdit(selected[0]);
            }
        }

        // In-place edit of the subject; Enter or leaving the box saves it through the data provider.
        void BeginEdit(CalendarViewEvent ve)
        {
            var eb = ScreenLayout(scroll.Value).Events.FirstOrDefault(x => x.VE == ve);
            if (eb == null) return;
            editVE = ve;
            editor = new TextBox { Text = ve.Event.Subject, Bounds = new Rectangle(eb.R.X + (eb.Timed ? 6 : 1), eb.R.Y + 1, eb.R.Width - (eb.Timed ? 7 : 2), Math.Max(eb.R.Height - 2, RowHeight)) };
            editor.KeyDown += (s, k) => { if (k.KeyCode == Keys.Enter || k.KeyCode == Keys.Escape) { k.SuppressKeyPress = true; EndEdit(k.KeyCode == Keys.Enter); } };
            editor.Leave += delegate { EndEdit(true); };
            Controls.Add(editor);
            editor.Focus();
            editor.SelectAll();
        }

        void EndEdit(bool save)
        {
            if (editor == null) return;
            var box = editor;
            var ev = editVE.Event;
            editor = null;
            Controls.Remove(box);
            box.Dispose();
            Focus();
            if (save && box.Text != ev.Subject)
            {
                ev.Subject = box.Text;
                provider.ChangeEvent(ev);
            }
        }

        void PaintGhost(Graphics g, ViewLayout L)
        {
            using (var pen = new Pen(Color.Black) { DashStyle = System.Drawing.Drawing2D.DashStyle.Dash, Width = 2 })
                foreach (var b in L.Boxes)
                {
                    DateTime d = b.Day.Date;
                    if (!(newStart < d.AddDays(1) && (newEnd > d || newStart >= d))) continue;
                    if (L.DayType && !IsLong(dragVE.Event) && newStart.Date == newEnd.AddTicks(-1).Date)
                    {
                        int y1 = L.GridTop + (int)(((newStart - d).TotalMinutes / L.SlotMin - L.FirstSlot) * L.SlotH);
                        int y2 = L.GridTop + (int)(((newEnd - d).TotalMinutes / L.SlotMin - L.FirstSlot) * L.SlotH);
                        g.DrawRectangle(pen, b.Body.X + 2, y1, b.Body.Width - 5, Math.Max(3, y2 - y1));
                    }
                    else
                        g.DrawRectangle(pen, Rectangle.Inflate(L.DayType ? b.AllDay : b.Body, -2, -2));
                }
        }
    }
}
