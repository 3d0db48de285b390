using System.Drawing;
using Infragistics.Win;
using Infragistics.Win.UltraWinToolbars;

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>The look the alert screens give their bottom toolbars: button colours and spacing between buttons.</summary>
    public static class VisualStyles
    {
        /// <summary>Gives the toolbars' buttons the screens' button colours.</summary>
        public static void SetButtonAppearance(Appearance appearance)
        {
            appearance.BackColor = Color.White;
            appearance.BackColor2 = Color.FromArgb(219, 229, 241);
            appearance.BackGradientStyle = GradientStyle.Vertical;
            appearance.BorderColor = SystemColors.GrayText;
        }

        /// <summary>Puts a spacer label before each button of the toolbar after the first tool.</summary>
        public static void SpaceToolbarButtons(UltraToolbar toolbar)
        {
            for (int i = toolbar.Tools.Count - 1; i > 0; i--)
            {
                if (toolbar.Tools[i] is ButtonTool && toolbar.Tools[i - 1] is ButtonTool)
                {
                    var spacer = new LabelTool("Spacer" + i);
                    spacer.InstanceProps.Width = 5;
                    toolbar.Tools.Insert(i, spacer);
                }
            }
        }
    }
}
