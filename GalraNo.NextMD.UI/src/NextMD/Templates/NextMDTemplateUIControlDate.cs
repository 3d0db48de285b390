using System;
using System.Windows.Forms;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.UI;
namespace GalraNo.NextMD.Templates
{
    /// <summary>
    /// NextMDTemplateDate is a from used to display the date on the template form.
    /// Inherits: NextMDTemplateControl.
    /// </summary>
    public class NextMDTemplateUIControlDate : NextMDTemplateUIControl
    {
        /// <summary>
        /// To create and initilizae objects
        /// </summary>
        /// <param name="fld">Date's field object.</param>
        /// <param name="settings">Template's settings object.</param>
        public NextMDTemplateUIControlDate(EMRTemplateField fld, TemplateSettings settings)
            : base(new TextBox(), fld, settings)
        {
            // Unknown justification values left-align here, unlike labels and links.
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

        public override void SetValue(string val)
        {
            // Whitespace-only input is written to the box unchanged; a null val throws on Trim.
            if(!string.IsNullOrEmpty(val.Trim()))
            {
                DateTime currentvalue;
                // An 8-character value without slashes is read as yyyyMMdd, e.g. "20240315" gives 03/15/2024;
                // anything else goes through culture-dependent DateTime.Parse, and bad input
                // throws.
                if(val.Length == 8 && val.IndexOf('/') < 0)
                {
                    currentvalue = new DateTime(Convert.ToInt32(val.Substring(0, 4)), Convert.ToInt32(val.Substring(4, 2)), Convert.ToInt32(val.Substring(6, 2)));
                }
                else
                {
                    currentvalue = DateTime.Parse(val);
                }
                ((TextBox)Control).Text = currentvalue.ToString("MM/dd/yyyy");
            }
            else
            {
                ((TextBox)Control).Text = val;
            }
        }
    }
}
