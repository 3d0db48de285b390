using System.Windows.Forms;

namespace DORDEREX.Stress
{
    /// <summary>The base of the module's waveform controls: a user control with a settable border style.</summary>
    internal class UserControlBorderStyle : UserControl
    {
    }
}
