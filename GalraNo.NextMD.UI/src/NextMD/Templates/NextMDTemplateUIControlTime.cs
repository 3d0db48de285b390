using System;
using System.Windows.Forms;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.UI;
using Drawing = System.Drawing;

namespace GalraNo.NextMD.Templates
{
    /// <summary>
    /// NextMDTemplateTime is a from used to display the time on the template form.
    /// Inherits: NextMDTemplateControl.
    /// </summary>
    public class NextMDTemplateUIControlTime : NextMDTemplateUIControl
    {
        /// <summary>
        /// To create and initilizae objects
        /// </summary>
        /// <param name="fld">Time's field object.</param>
        /// <param name="settings">Template's settings object.</param>
        public NextMDTemplateUIControlTime(EMRTemplateField fld, TemplateSettings settings)
            : base(new TextBox(), fld, settings)
        {
            ((TextBox)Control).Text = DateTime.Now.ToString("HH:mm");
            ((TextBox)Control).MaxLength = Convert.ToInt32(fld.FieldLength);
            ((TextBox)Control).BackColor = Drawing.Color.White;
            ((TextBox)Control).ForeColor = Drawing.Color.Black;
            ((TextBox)Control).Multiline = false;

            // Unknown justification values left-align, matching the date field.
            switch (Field.Justification)
            {
                case TemplateFieldJustification.fcCenter:
                    ((TextBox)Control).TextAlign = HorizontalAlignment.Center;
                    break;

                case TemplateFieldJustification.fcRight:
                    ((TextBox)Control).TextAlign = HorizontalAlignment.Right;
                    break;

                default:
                    ((TextBox)Control).TextAlign = HorizontalAlignment.Left;
                    break;
            }
        }

        /// <summary>
        /// Fill the value
        /// </summary>
        /// <param name="val">sting value.</param>
        public override void SetValue(string val)
        {
            ((TextBox)Control).Text = val;
        }
    }
}
