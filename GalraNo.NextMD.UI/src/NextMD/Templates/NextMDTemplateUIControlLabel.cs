/*
 * Builds the control for a template label field in one of two forms. The constructor that takes a
 * NextMDTemplate wraps a borderless TextBox painted in the template's background colour and
 * widened to fit its default text. The constructor that takes an EMRTemplate wraps an auto-sized
 * Label with a transparent background. Both set alignment from the field's justification, and
 * SetValue writes through whichever control type was built.
 */
using System.Windows.Forms;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.UI;
using Drawing = System.Drawing;
namespace GalraNo.NextMD.Templates
{
    /// <summary>
    /// NextMDTemplateLabel is a from used to display the label on the template form.
    /// Inherits: NextMDTemplateControl.
    /// </summary>
    public class NextMDTemplateUIControlLabel : NextMDTemplateUIControl
    {
        /// <summary>
        /// To create and initialize objects
        /// </summary>
        /// <param name="fld">Label's field object.</param>
        /// <param name="settings">Template's settings object.</param>
        public NextMDTemplateUIControlLabel(EMRTemplateField fld, TemplateSettings settings, NextMDTemplate template)
            : base(new TextBox(), fld, settings)
        {
            ((TextBox)Control).Text = fld.DefaultValue;
            ((TextBox)Control).BorderStyle = BorderStyle.None;
            ((TextBox)Control).BackColor = template.BackGroundColor;
            ((TextBox)Control).WordWrap = false;
            
            // Word wrap is off, so the default text is measured in the control's font and the box
            // only ever grows to fit it. Example: text measuring 140.6 pixels truncates to 140, so
            // a 100-wide box becomes 140 wide and a 200-wide box stays 200.
            var g = Control.CreateGraphics();
            var sizef = (int)(g.MeasureString(fld.DefaultValue, Control.Font).Width);
            if (sizef > Control.Width) { Control.Width = sizef; }

            // Only fcCenter and fcLeft are matched here; every other justification, fcRight
            // included, falls to the default and aligns right.
            switch (Field.Justification)
            {
                case TemplateFieldJustification.fcCenter:
                    ((TextBox)Control).TextAlign = HorizontalAlignment.Center;
                    break;

                case TemplateFieldJustification.fcLeft:
                    ((TextBox)Control).TextAlign = HorizontalAlignment.Left;
                    break;

                default:
                    ((TextBox)Control).TextAlign = HorizontalAlignment.Right;
                    break;
            }
        }

        /// <summary>
        /// To create and initialize objects
        /// </summary>
        /// <param name="fld">Label's field object.</param>
        /// <param name="settings">Template's settings object.</param>
        public NextMDTemplateUIControlLabel(EMRTemplateField fld, TemplateSettings settings, EMRTemplate template)
            : base(new Label(), fld, settings)
        {
            ((Label)Control).Text = fld.DefaultValue;
            ((Label)Control).AutoSize = true;
            ((Label)Control).FlatStyle = FlatStyle.Flat;
            // The transparent background lets the form show through, whereas the TextBox
            // constructor copies the template's background colour instead.
            Control.BackColor = Drawing.Color.Transparent;

            // AutoSize sizes the label to its text, so the alignment chosen here only has an
            // effect if something later gives the label a fixed size.
            switch (Field.Justification)
            {
                case TemplateFieldJustification.fcCenter:
                    ((Label)Control).TextAlign = Drawing.ContentAlignment.MiddleCenter;
                    break;

                case TemplateFieldJustification.fcLeft:
                    ((Label)Control).TextAlign = Drawing.ContentAlignment.MiddleLeft;
                    break;

                default:
                    ((Label)Control).TextAlign = Drawing.ContentAlignment.MiddleRight;
                    break;
            }
        }

        /// <summary>
        /// Set specified value to control.
        /// </summary>
        /// <param name="val">sting value.</param>
        public override void SetValue(string val)
        {
            // The control's type depends on which constructor ran: a Label for the EMRTemplate
            // overload and a TextBox for the NextMDTemplate overload. This check picks the
            // matching cast.
            if (Control is Label)
            {
                ((Label)Control).Text = val;
            }
            else
            {
                ((TextBox)Control).Text = val;
            }
        }
    }
}
