using System;
using System.Windows.Forms;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.UI;
using Drawing = System.Drawing;

namespace GalraNo.NextMD.Templates
{
    /// <summary>
    /// NextMDTemplateHyperLink is a from used to display the hyperlink on the template field.
    /// Inherits: NextMDTemplateControl.
    /// </summary>
    public class NextMDTemplateUIControlHyperLink : NextMDTemplateUIControl
    {
        /// <summary>
        /// To create and initialize objects.
        /// </summary>
        /// <param name="fld">Hyperlink's field object.</param>
        /// <param name="settings">Template's settings object.</param>
        public NextMDTemplateUIControlHyperLink(EMRTemplateField fld, TemplateSettings settings)
            : base(new LinkLabel(), fld, settings)
        {
            ((LinkLabel)Control).Text = fld.Picture.Trim() != "" ? fld.Picture : fld.DefaultValue;
            // Transparent so the template background shows through behind the link text.
            Control.BackColor = Drawing.Color.Transparent;

            // Any justification other than center or left, including unset values, falls through
            // to right alignment.
            switch (Field.Justification)
            {
                case TemplateFieldJustification.fcCenter:
                    ((LinkLabel)Control).TextAlign = Drawing.ContentAlignment.MiddleCenter;
                    break;

                case TemplateFieldJustification.fcLeft:
                    ((LinkLabel)Control).TextAlign = Drawing.ContentAlignment.MiddleLeft;
                    break;

                default:
                    ((LinkLabel)Control).TextAlign = Drawing.ContentAlignment.MiddleRight;
                    break;
            }
        }
    }
}
