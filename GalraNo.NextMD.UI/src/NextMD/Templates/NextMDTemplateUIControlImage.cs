using System.Windows.Forms;
using System.IO;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.UI;
using Drawing = System.Drawing;
namespace GalraNo.NextMD.Templates
{
    /// <summary>
    /// NextMDTemplateImage is a from used to display the image on the template form.
    /// Inherits: NextMDTemplateControl.
    /// </summary>
    public class NextMDTemplateUIControlImage : NextMDTemplateUIControl
    {
        /// <summary>
        /// To create and initialize objects
        /// </summary>
        /// <param name="fld">Image's field object.</param>
        /// <param name="settings">Template's settings object.</param>
        public NextMDTemplateUIControlImage(EMRTemplateField fld, TemplateSettings settings)
            : base(new PictureBox(), fld, settings)
        {
            // Transparent so areas of the picture that the image does not cover show the template
            // background.
            Control.BackColor = Drawing.Color.Transparent;

            // A missing file leaves the picture box empty instead of throwing from Load.
            if (File.Exists(RenderImagePath(settings, fld.Picture)))
            {
                ((PictureBox)Control).Load(RenderImagePath(settings, fld.Picture));
            }
        }

        /// <summary>
        /// To render full path of the image using template settings object. 
        /// </summary>
        /// <param name="setting">template settings object</param>
        /// <param name="imageName">image file name</param>
        /// <returns>Full path of the image.</returns>
        private string RenderImagePath(TemplateSettings setting, string imageName)
        {
            // An imageName that is an absolute path makes Path.Combine return it unchanged,
            // ignoring TemplateImagePath.
            return Path.Combine(setting.TemplateImagePath, imageName);
        }
    }
}
