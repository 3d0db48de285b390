using System.Windows.Forms;

namespace GalraNo.NextMD.Plugins
{
    /// <summary>
    /// The auto-enrollment processor's settings control that its configuration attribute names: like the
    /// part's other settings controls (ocxGaldaRelBulk), it has no drawing or fields of its own.
    /// </summary>
    public class ocxAutoEnrollmentSettings : UserControl
    {
        public ocxAutoEnrollmentSettings()
        {
            Name = "ocxAutoEnrollmentSettings";
        }
    }
}
