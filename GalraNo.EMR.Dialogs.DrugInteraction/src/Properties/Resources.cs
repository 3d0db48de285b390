// Blank placeholders for the dialog's images (the part holds no .resx or image files).
using System.Drawing;

namespace GalraNo.EMR.Dialogs.DrugInteraction.Properties
{
    internal static class Resources
    {
        private static Icon Blank()
        {
            using (Bitmap b = new Bitmap(16, 16))
                return Icon.FromHandle(b.GetHicon());
        }

        /// <summary>The acknowledged mark.</summary>
        internal static Icon green_check { get { return Blank(); } }

        /// <summary>The not-yet-acknowledged mark.</summary>
        internal static Icon caution_alert { get { return Blank(); } }

        /// <summary>The "more alerts below" warning image.</summary>
        internal static Image Warning { get { return new Bitmap(16, 16); } }
    }
}
