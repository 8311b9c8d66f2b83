// Stand-in for the calendar ActiveX control: the data provider's label list (label number, OLE colour, name).
using System.Collections.Generic;
namespace XtremeCalendarControl
{
    public class CalendarEventLabel
    {
        public int LabelID { get; internal set; }
        public uint Color { get; internal set; }
        public string Name { get; internal set; }
    }

    public class CalendarEventLabels
    {
        readonly List<CalendarEventLabel> list = new List<CalendarEventLabel>();
        public void AddLabel(int labelID, uint color, string name) { list.Add(new CalendarEventLabel { LabelID = labelID, Color = color, Name = name }); }
        public void RemoveAll() { list.Clear(); }
        public CalendarEventLabel Find(int labelID) { return list.Find(l => l.LabelID == labelID); }
    }
}
