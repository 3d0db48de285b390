// Blank placeholders for the alert grid's images (the part holds no .resx or image files).
using System.Drawing;

namespace GalraNo.EMR.PatientInfoControl.Properties
{
    internal static class Resources
    {
        /// <summary>The disruptive-alert flag.</summary>
        internal static Bitmap flag_red2 { get { return new Bitmap(16, 16); } }

        /// <summary>The not-disruptive mark.</summary>
        internal static Bitmap green_checkmark { get { return new Bitmap(16, 16); } }
    }
}
