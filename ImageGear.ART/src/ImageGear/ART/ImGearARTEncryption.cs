using System;
using System.Text;
using System.Xml.Serialization;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.ART.XML;
using ImageGear.Processing;
using ArtRendering;

namespace ImageGear.ART
{
    /// <summary>
    /// The ImGearARTEncryption class allows you to encrypt/decrypt the raster image markup image data.
    /// <para><b>Formats:</b> CMW</para>
    /// </summary>
    public class ImGearARTEncryption : ImGearARTMark 
    {
        /// <summary>
        /// The encryption mark is always selected as a rectangle covering Bounds.
        /// </summary>
        internal override ImGearARTSelectionType SelectionType
        {
            get{ return ImGearARTSelectionType.RECTANGLE; }
        }

        internal override Object SelectionData
        {
            get{ return Bounds; }
        }

        #region Public Properties

        /// <summary>
        /// Indicates whether a quadrilateral area should be encrypted or decrypted.
        /// </summary>
        public bool Applied
        {
            // True only while a page, region and password are held for a later Decrypt; Decrypt
            // clears it.
            get{ return (this.m_pageParams != null);}
        }

        /// <summary>
        /// Specifies or returns the horizontal position of the ImGearARTEncryption object from the top left corner of the image.
        /// </summary>
        public int X
        {
            // Position and size live in the XML bounds, so changes here are what WriteRecord and
            // GetState save.
            get { return this.mEncryption.Bounds.X; }
            set { this.mEncryption.Bounds.X = value; }
        }

        /// <summary>
        /// Specifies or returns the vertical position of the ImGearARTEncryption object from the top left corner of the image.
        /// </summary>
        public int Y
        {
            get { return this.mEncryption.Bounds.Y; }
            set { this.mEncryption.Bounds.Y = value; }
        }

        /// <summary>
        /// Specifies or returns the width of the ImGearARTEncryption object, relative to its horizontal position along the X axis of the image.
        /// </summary>
        public int Width
        {
            get { return this.mEncryption.Bounds.Width; }
            set { this.mEncryption.Bounds.Width = value; }
        }

        /// <summary>
        /// Specifies or returns the height of the ImGearARTEncryption object, relative to its vertical position along the Y axis of the image.
        /// </summary>
        public int Height
        {
            get { return this.mEncryption.Bounds.Height; }
            set { this.mEncryption.Bounds.Height = value; }
        }

        public override bool Visible
        {
            get { return mEncryption.Mark.Visible; }
            set { mEncryption.Mark.Visible = value; }
        }

        public override ImGearARTMarkType Type
        {
            // Unlike the text marks, the type is read from the XML mark, so ApplyMarkType can
            // change it.
            get { return (ImGearARTMarkType)this.mEncryption.Mark.Type; }
        }

        public override ImGearRectangle Bounds
        {
            // A new rectangle is built on each call, so changing the returned value does not move
            // the mark.
            get { return new ImGearRectangle( X, Y, Width, Height ); }
        }

        /// <summary>
        /// Specifies or returns the password used to utilize the ImGearARTEncryption.
        /// </summary>
        public string Password
        {
            // An absent stored password reads back as an empty string instead of null.
            get 
            {
                string encPassword = "";
                if (this.mEncryption.Data.Password != null)
                {
                    // The bytes are read as ASCII and trailing or leading NUL characters trimmed,
                    // since a loaded record can pad the password with zeros.
                    encPassword = ASCIIEncoding.ASCII.GetString( this.mEncryption.Data.Password );
                    encPassword = encPassword.Trim( "\0".ToCharArray() );
                }

                return encPassword;
            }
            set 
            {
                // Stored as ASCII bytes, so characters outside ASCII do not survive a round trip;
                // a null value is passed straight to GetBytes.
                this.mEncryption.Data.Password = ASCIIEncoding.ASCII.GetBytes( value );
            }
        }
        #endregion

        #region Private Members
        /// <summary>
        /// Default XML object so the properties have a target before any constructor runs; the
        /// constructors replace or fill it.
        /// </summary>
        private ImageGear.ART.XML.ImGearARTEncryptionXML mEncryption = ArtXmlConverter.CreateEncryptionMarkXml();
        #endregion

        #region Private Local Classes
        /// <summary>
        /// Holds what Decrypt needs to undo an Encrypt: the page, the region used, and the password
        /// in force at that time.
        /// </summary>
        private class EncryptionState
        {
            public ImGearRasterPage Page;
            public ImGearROI Roi;
            /// <summary>
            /// Kept apart from Password so Decrypt uses the password the region was encrypted with
            /// even if Password is changed later.
            /// </summary>
            public string Password2 = "";

            public EncryptionState(ImGearRasterPage Page, ImGearROI ROI, string Password) 
            {
                this.Page = Page;
                this.Roi = ROI;
                this.Password2 = Password;
            }
        }
        
        private EncryptionState m_pageParams;
        #endregion

        #region Local Methods
        internal ImGearARTEncryption(ImageGear.ART.XML.ImGearARTEncryptionXML mmEncryption)
            : base(ImGearARTMarkType.ENCRYPTION)
        {
            this.mEncryption = mmEncryption;
        }

        /// <summary>
        /// The record gets the bounds plus a payload with the raw password bytes and method under
        /// the "OiAnoDat" extension name.
        /// </summary>
        internal override void WriteRecord(MarkRecord mmText)
        {
            mmText.Bounds = ArtXmlConverter.RectangleFromXml(this.mEncryption.Bounds);

            EncryptionPayload data = new EncryptionPayload();
            data.pwd = this.mEncryption.Data.Password;
            data.method = this.mEncryption.Data.Method;
            mmText.AddExtension( "OiAnoDat", data );
        }

        /// <summary>
        /// Loading a record with an encryption payload and a page marks the region as already
        /// applied, so a later Decrypt can undo it.
        /// </summary>
        internal ImGearARTEncryption(MarkRecord mmText)
            : base(ImGearARTMarkType.ENCRYPTION)
        {
            this.mEncryption.Bounds = ArtXmlConverter.RectXmlFromRectangle(mmText.Bounds);

            foreach (DataItem extension in mmText.Extensions)
            {
                if (extension.Data is EncryptionPayload)
                {
                    EncryptionPayload data = (EncryptionPayload)extension.Data;

                    this.mEncryption.Data.Password = data.pwd;
                    this.mEncryption.Data.Method = data.method;

                    if (mmText.Page != null)
                    {
                        // The region is built from the bounds set just above, so the bounds must
                        // be read from the record before the extensions.
                        m_pageParams = new EncryptionState(mmText.Page, new ImGearROIRectangle(X, Y, Width, Height), this.Password);
                    }
                }
            }
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTEncryption class with a specified rectangle and password.
        /// </summary>
        /// <param name="rect">The rectangle of the specific area to encrypt.</param>
        /// <param name="password">The password required to access the encrypted area.</param>
        public ImGearARTEncryption(IImGearRectangle rect, string password)
            : base(ImGearARTMarkType.ENCRYPTION)
        {
            // The data block is created before Password is set, because the setter writes into it.
            this.mEncryption.Bounds = ArtXmlConverter.RectXmlFromRectangle( rect );
            this.mEncryption.Data = ArtXmlConverter.CreateEncryptionXml();
            this.Password = password;
        }

        internal ImageGear.ART.XML.ImGearARTEncryptionXML GetXml()
        {
            return this.mEncryption;
        }

        internal override object GetState()
        {
            return GetXml();
        }

        /// <summary>
        /// Encrypts all of the selected area.
        /// </summary>
        ///<param name="page">The raster page whose area will be encrypted.</param>
        public void Encrypt(ImageGear.Core.ImGearPage page)
        {
            // Pages that are not raster pages are ignored and leave the mark unapplied.
            if (page is ImGearRasterPage)
            {
                ImGearRasterPage thePage = (ImGearRasterPage)page;

                // If an ROI is already encrypted, decrypt it first.
                Decrypt();

                // The page's own region is saved so the encryption region is only in force for
                // this call.
                ImGearROI rasterROI = thePage.ROI;
                thePage.ROI = new ImGearROIRectangle(X, Y, Width, Height);

                // With an empty password nothing is encrypted, yet the state below is still stored
                // and Decrypt will skip the same way.
                if ((Password != null) && (Password.Length > 0))
                    ImageGear.Processing.ImGearRasterProcessing.Encrypt(thePage, Password);

                // because of the routines described above, we only need to store the ROI. Everything else is on the page.
                m_pageParams = new EncryptionState(thePage, thePage.ROI, Password);
                // The page region is restored after the state captures the encryption region,
                // which Decrypt reapplies.
                thePage.ROI = rasterROI; // restore the ROI
            }
        }
 
        /// <summary>
        /// Decrypts an encrypted area.
        /// </summary>
        public void Decrypt()
        {
            if (m_pageParams != null)
            {
                // The page region is set to the encryption region for the call and restored
                // afterwards.
                ImGearROI pageROI = m_pageParams.Page.ROI;
                m_pageParams.Page.ROI = m_pageParams.Roi;
               
                // The check and decryption both use the password saved at Encrypt.
                if ((m_pageParams.Password2 != null) && (m_pageParams.Password2.Length > 0))
                    ImageGear.Processing.ImGearRasterProcessing.Decrypt(m_pageParams.Page, m_pageParams.Password2);

                m_pageParams.Page.ROI = pageROI;
                // remove the references to the objects so we don't hold state about the encrypt
                m_pageParams = null;
            }
        }

        internal override void DrawMark(DrawContext adapter, System.Drawing.Graphics g)
        {
            // Since ImGearARTEncryption has no visual display, do nothing.
        }

        /// <summary>
        /// Determines whether or not ImGearARTEncryption is at a specified location.
        /// </summary>
        /// <param name="pt">The mark location to test.</param>
        /// <param name="ac">The drawing context used to convert the location.</param>
        /// <param name="checkMaster">If set to true, will also check master mark.</param>
        /// <returns>This method returns one of the following values:
        /// 
        /// 	<param name="ImGearARTMarkHitTest.ONMARK">Value = 0. The mark is located on the point.</param>
        /// 	<param name="ImGearARTMarkHitTest.OUTSIDE">Value = 1. The point is not located on the mark.</param>
        /// 
        /// </returns>
        /// <seealso cref="ImGearARTMarkHitTest"/>
        internal override ImGearARTMarkHitTest HitTestRendered(ImGearPoint pt, DrawContext ac, bool checkMaster)
        {
            ImGearPoint pagePt = ac.Converter.ConvertDrawableToMarkPoint(pt);
            // The point is converted to mark coordinates first, since Bounds is kept in page
            // space.
            if (Bounds.Contains(pagePt))
            {
                return ImGearARTMarkHitTest.ONMARK;
            }

            return ImGearARTMarkHitTest.OUTSIDE;
        }

        internal override void ApplyMarkType(ImGearARTMarkType newType)
        {
            this.mEncryption.Mark.Type = (int)newType;
        }

        /// <summary>
        /// Moves an encryption mark on a vertical or horizontal line by some offset.
        /// </summary>
        /// <param name="offsetX">Horizontal offset in pixels.</param> 
        /// <param name="offsetY">Vertical offset in pixels.</param> 
        public override void Move(int offsetX, int offsetY)
        {
            // Only the rectangle moves; an already applied region on the page keeps its old place
            // until Decrypt and Encrypt are called again.
            X += offsetX;
            Y += offsetY;
        }

        internal override void BeginUpdate()
        {
            // User data is packed into the XML mark as a string before saving; the null checks
            // allow a mark loaded without a mark node.
            if( this.mEncryption != null && this.mEncryption.Mark != null )
            {
                this.mEncryption.Mark.UserData = this.UserDataToString();
            }
        }

        internal override void EndUpdate()
        {
            // Cached user data is cleared first so stale values do not remain when the XML holds
            // none.
            userDataValue = null;
            if (this.mEncryption != null && this.mEncryption.Mark != null && 
                this.mEncryption.Mark.UserData != null && this.mEncryption.Mark.UserData.Length > 0) 
            {
                this.StringToUserData( this.mEncryption.Mark.UserData );
            }
        }
        #endregion
    }
}
