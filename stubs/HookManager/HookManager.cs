// Stand-in for the global keyboard hook (shell).
namespace Gma.UserActivityMonitor
{
    public static partial class HookManager { }
}
