// Stand-in for the analog clock control (shell).
namespace AnalogClock
{
    public partial class Clock : System.Windows.Forms.Control { }
}
