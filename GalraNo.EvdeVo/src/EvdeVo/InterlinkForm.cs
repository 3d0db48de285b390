/*
 * Hosts a signature-capture ActiveX control on a form and adapts it to the BaseForm overrides:
 * rendering the captured signature as bytes or a Bitmap, loading, clearing and hashing signature
 * data, verifying contents and checking for a device. Both image methods follow one sequence:
 * confirm the control reports a signature, set appearance options, then request image bytes in the
 * format chosen by GetImageType. The constructor runs InitializeComponent first, which creates the
 * axesCapture1 control that every other member reads.
 */
using System.Runtime.CompilerServices;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System;
using System.ComponentModel;
using System.Drawing;

namespace GalraNo.EvdeVo
{
    public class InterlinkForm : BaseForm
    {

        //Required designer variable.
        private System.ComponentModel.IContainer components = null;
        public AxeSign3.AxesCapture axesCapture1;
        public InterlinkForm()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Returns null when the control is missing, reports no signature, or throws; errors are
        /// shown in a message box rather than rethrown. blob is filled with the sign data only when
        /// a signature exists and stays empty otherwise.
        /// </summary>
        public override Byte[] GetImageByteArray(int width, int height, ESig.enumImageType m_eImageType, ESig.enumDocumentType m_eDocumentType, out string blob)
        {
            blob = "";
            try
            {
                // regStyle is 1 by default and 0 only for jpg documents; it becomes the second
                // appearance option.
                short regStyle = 1;
                if (m_eDocumentType == ESig.enumDocumentType.jpg)
                {

                    regStyle = 0;
                }
                var axesCap = axesCapture1;
                if (axesCap != null && axesCap.IsSigned == 1)
                {
                    blob = axesCap.GetSignData();
                    // Appearance options are set before GetImageBytes so that the rendered image
                    // uses them.
                    axesCap.SetSignAppearanceOptionsEx(0, regStyle, 0, 0, 0, 1);
                    return (byte[])axesCap.GetImageBytes(width, height, GetImageType(m_eImageType), 100, 25);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("ESig:Get Image - Error Generating Signature Image GetImageByteArray \n" + ex.Message);
            }
            return null;
        }

        /// <summary>
        /// Maps bmp, jpeg and gif to the matching file type; any other value falls back to BMP.
        /// </summary>
        eSign3.FILETYPE GetImageType(ESig.enumImageType m_eImageType)
        {
            if (m_eImageType == ESig.enumImageType.bmp)
            {
                return eSign3.FILETYPE.BMP;
            }
            else if (m_eImageType == ESig.enumImageType.jpeg)
            {
                return eSign3.FILETYPE.JPEG;
            }
            else if (m_eImageType == ESig.enumImageType.gif)
            {
                return eSign3.FILETYPE.GIF;
            }
            return eSign3.FILETYPE.BMP;
        }

        /// <summary>
        /// Same flow as GetImageByteArray, minus the blob; the returned bytes are wrapped in a
        /// MemoryStream and decoded into a Bitmap.
        /// </summary>
        public System.Drawing.Image GetImage(int width, int height, ESig.enumImageType m_eImageType, ESig.enumDocumentType m_eDocumentType)
        {

            short regStyle = 1;
            if (m_eDocumentType == ESig.enumDocumentType.jpg)
            {

                regStyle = 0;
            }

            try
            {
                var axesCap = axesCapture1;
                if (axesCap != null && axesCap.IsSigned == 1)
                {
                    axesCap.SetSignAppearanceOptionsEx(0, regStyle, 0, 0, 0, 1);

                    System.IO.MemoryStream memoryStream = new System.IO.MemoryStream((byte[])axesCap.GetImageBytes(width, height, GetImageType(m_eImageType), 100, 25));

                    return new System.Drawing.Bitmap(memoryStream);
                }
                return null;
            }
            catch (Exception ex)
            {
                MessageBox.Show("ESig:Get Image - Error Generating Signature Image \n"+ex.Message);
                return null;
            }
        }
        /// <summary>
        /// Unlike the image methods, failures here propagate: any result other than ERRNONE becomes
        /// an Exception carrying the error value.
        /// </summary>
        public override void LoadSigData(string blob)
        {
            var labSignature = axesCapture1;
            var ret = labSignature.OpenSign(blob);
            if (ret != eSign3.ERROR_TYPE.ERRNONE)
            {
                throw new Exception("Error while loading signature: " + ret);
            }
        }
        public override void SetSigData(string hashData)
        {
            axesCapture1.HashData = hashData;
        }
        public override int VerifyContents()
        {
            var axesCap = axesCapture1;
            return axesCap.VerifyContents();
        }
        public override void ClearSign()
        {
            axesCapture1.ClearSign();
        }
        /// <summary>
        /// True only when the control exists and its ConnectedDevice is non-null; an exception
        /// while reading it counts as not connected.
        /// </summary>
        public override bool IsConnected()
        {
            var axesCap = axesCapture1;
            try
            {
                if (axesCap == null)
                    return false;
                if (axesCap.ConnectedDevice == null)
                    return false;
                return true;
            }
            catch (Exception )
            {
                return false;
            }
        }
        /// <summary>
        /// Designer components are disposed only on an explicit Dispose, then the base form
        /// releases the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The control's OcxState is loaded from the form's resources between BeginInit and
        /// EndInit, while layout is suspended.
        /// </summary>
        void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InterlinkForm));
            this.axesCapture1 = new AxeSign3.AxesCapture();
            ((System.ComponentModel.ISupportInitialize)this.axesCapture1).BeginInit();
            this.SuspendLayout();
            // 
            // axesCapture1
            // 
            this.axesCapture1.Enabled = true;
            this.axesCapture1.Location = new System.Drawing.Point(46, 68);
            this.axesCapture1.Name = "axesCapture1";
            this.axesCapture1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axesCapture1.OcxState")));
            this.axesCapture1.Size = new System.Drawing.Size(146, 95);
            this.axesCapture1.TabIndex = 0;
            // 
            // InterlinkForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(292, 266);
            this.Controls.Add(this.axesCapture1);
            this.Name = "InterlinkForm";
            this.Text = "InterlinkForm";
            ((System.ComponentModel.ISupportInitialize)(this.axesCapture1)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
