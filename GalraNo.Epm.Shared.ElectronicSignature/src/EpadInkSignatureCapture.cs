using System.Drawing;
using System.IO;
using eSign3;

namespace GalraNo.Epm.Shared.ElectronicSignature
{
    /// <summary>
    /// The capture steps of the ePad-Ink driver: the eSign3 control on the form takes the signature in its
    /// own signing dialog, and the signed image is read back from it.
    /// </summary>
    internal partial class EpadInkSignature
    {
        //Starts to capture; true when the signer pressed OK on the pad
        internal override bool StartCapturing()
        {
            _captureDialogResult = (ButtonPressed)_form.axesCapture1.StartSign(1, 0);
            return _captureDialogResult == ButtonPressed.BT_PRESSED_OK;
        }

        //Pressed Retry button clears the pad and repeats the capture cycle
        internal override void Retry()
        {
            _form.axesCapture1.ClearSign();
            StartCapturing();
        }

        /// <summary>
        /// The signature at the control's size, kept in bmpReturn for ShowESigForm. Without a valid
        /// signature the previous bitmap is returned unchanged.
        /// </summary>
        internal override Bitmap ReturnBitmap()
        {
            if (CheckForValidSignature())
            {
                byte[] image = (byte[])_form.axesCapture1.GetImageBytes(_form.axesCapture1.Width, _form.axesCapture1.Height, FILETYPE.BMP, 100, 25);
                bmpReturn = new Bitmap(new MemoryStream(image));
            }
            return bmpReturn;
        }
    }
}
