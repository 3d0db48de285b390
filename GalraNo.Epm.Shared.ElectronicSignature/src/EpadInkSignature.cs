/*
 * Implements the pad contract for devices driven by the AxesCapture control hosted on
 * EpadInkSigForm, so nearly every step works through that form's axesCapture1. ShowESigForm
 * creates the form with this object, shows it modally and returns bmpReturn, which it resets to
 * null first. Checking, clearing and closing act directly on the control, and any exception they
 * raise is swallowed and treated as failure.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using AxeSign3;
using eSign3;


namespace GalraNo.Epm.Shared.ElectronicSignature
{
    internal partial class EpadInkSignature : ElectronicSignatureBase
    {
        private string encounter_ID;
        private string user_ID;
        private int IsConOpened;
        private Bitmap bmpReturn;
        private EpadInkSigForm _form;
        private sigPadModel _padModel;
        private ButtonPressed _captureDialogResult;



        public EpadInkSignature(sigPadModel padModel)
        {
            _padModel = padModel;
        }


        public override Bitmap ShowESigForm()
        {
            bmpReturn = null;
            _form = new EpadInkSigForm(this);
            _form.ShowDialog();

            return bmpReturn;
        }

        //Sets the pad to capture mode
        internal override void PreparePadforCapture()
        {
            //Set properties of AxeSign control on form
            try
            {
                // Sets the caption and appearance options on the form's control; this requires
                // _form to have been set by ShowESigForm.
                _form.axesCapture1.SignDlgCaption = "GalraNo EPM Electronic Signature";
                _form.axesCapture1.SetSignAppearanceOptionsEx(0, 0, 0, 0, 0, 0);

            }
            catch
            {
                // Any failure shows a generic message, and the form still goes on to call
                // StartCapturing afterwards.
                MessageBox.Show("error");
            }

        }

        //Stop Capturing
        internal override void StopSignatureCapture()
        {

        }


        internal override void Cancel()
        {
            // Same decision as the form's OnFormClosing, except that when the user declines, the
            // form is refocused rather than a close being cancelled.
            if (!CheckForValidSignature())
            {
                CloseDevice();
                _form.Close();
                return;
            }
            if (CancelDialog())
            {
                CloseDevice();
                _form.Close();
                return;
            }
            _form.Focus();
        }

        //Custom cancel dialog box
        internal override bool CancelDialog()
        {
            DialogResult dr =
                MessageBox.Show("Captured Signature Will Not Be Saved." + Environment.NewLine +
                                "Are You Sure You Want To Close Window?", "Cancel Signature Process",
                                MessageBoxButtons.YesNo);
            if (dr == DialogResult.Yes)
            {
                return true;
            }
            return false;
        }


        //Close the signature pad
        internal override void CloseDevice()
        {
            try
            {
                if (_form.axesCapture1 == null)
                {
                    return;
                }


                // The strokes are cleared and the control is then disposed, so the form cannot
                // capture again; a new showing creates a new form and control.
                _form.axesCapture1.ClearSign();
                _form.axesCapture1.Dispose();

            }
            catch (Exception ex)
            {

            }
        }

        //Checks if there is a valid signature
        internal override bool CheckForValidSignature()
        {
            try
            {
                long i = _form.axesCapture1.IsSigned;
                // A positive IsSigned value counts as signed. Any exception reads as unsigned,
                // which lets closing proceed without the confirmation prompt.
                if (_form.axesCapture1.IsSigned > 0) return true; else return false;
            }
            catch
            {
                return false;
            }
        }
    }
}
