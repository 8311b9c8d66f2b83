// Stand-in for the global keyboard hook (Gma.UserActivityMonitor.HookManager, an outside library). An
// operating-system-wide hook is a device, so this raises KeyDown only for keys pressed in this program's own
// windows (dialogs included): while a handler is attached, an application message filter turns WM_KEYDOWN and
// WM_SYSKEYDOWN into KeyEventArgs. Only the member the program calls.
using System.Windows.Forms;

namespace Gma.UserActivityMonitor
{
    public static partial class HookManager
    {
        static KeyEventHandler keyDown;
        static KeyFilter filter;

        public static event KeyEventHandler KeyDown
        {
            add
            {
                keyDown += value;
                if (filter == null) { filter = new KeyFilter(); Application.AddMessageFilter(filter); }
            }
            remove
            {
                keyDown -= value;
                if (keyDown == null && filter != null) { Application.RemoveMessageFilter(filter); filter = null; }
            }
        }

        class KeyFilter : IMessageFilter
        {
            public bool PreFilterMessage(ref Message m)
            {
                if ((m.Msg != 0x100 && m.Msg != 0x104) || keyDown == null) return false;
                var e = new KeyEventArgs((Keys)(m.WParam.ToInt64() & 0xFFFF) | Control.ModifierKeys);
                keyDown(null, e);
                return e.Handled;
            }
        }
    }
}
