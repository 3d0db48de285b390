/*
 * Holds the choices WriteRecognizedPage reads when it writes a recognized page to PDF: whether the
 * bitmap and the text are visible, how the bitmap is compressed and which fonts are used. Each
 * property only stores its value, and nothing is checked until a page is written.
 */
using ImageGear.Formats;
using ImageGear.Formats.PDF;

namespace ImageGear.Recognition
{
    public sealed class ImGearRecPDFOutputOptions
    {
        #region fields

        /// <summary>
        /// By default the page image is drawn and the text is written in render mode 3, so the page
        /// shows the scan with an invisible text layer over it.
        /// </summary>
        private bool m_VisibleImage = true;
        private bool m_VisibleText = false;
        private bool m_ForceProportional = false;
        /// <summary>
        /// AUTO is resolved per page by bit depth: CCITT G4 for 1 bpp, Deflate for 4 and 8 bpp,
        /// JPEG for 24 bpp.
        /// </summary>
        private ImGearCompressions m_ImageCompression = ImGearCompressions.AUTO;
        /// <summary>
        /// A null font makes the writer create a base Type1 font (Times-Roman, Helvetica or
        /// Courier) for each page and dispose it; a font set here is used as is and is not disposed
        /// by the writer.
        /// </summary>
        private ImGearPDEFont m_FontSerif = null;
        private ImGearPDEFont m_FontSans = null;
        private ImGearPDEFont m_FontCourier = null;

        #endregion fields

        #region constructors

        public ImGearRecPDFOutputOptions()
        {
        }

        #endregion constructors

        #region properties

        public bool VisibleImage
        {
            get
            {
                return this.m_VisibleImage;
            }
            set
            {
                this.m_VisibleImage = value;
            }
        }
        public bool VisibleText
        {
            get
            {
                return this.m_VisibleText;
            }
            set
            {
                this.m_VisibleText = value;
            }
        }
        /// <summary>
        /// When this is true, fixed-width letters get Helvetica or Times instead of Courier.
        /// </summary>
        public bool ForceProportional
        {
            get
            {
                return this.m_ForceProportional;
            }
            set
            {
                this.m_ForceProportional = value;
            }
        }
        public ImGearCompressions ImageCompression
        {
            get
            {
                return this.m_ImageCompression;
            }
            set
            {
                this.m_ImageCompression = value;
            }
        }
        public ImGearPDEFont FontSerif
        {
            get
            {
                return this.m_FontSerif;
            }
            set
            {
                this.m_FontSerif = value;
            }
        }
        public ImGearPDEFont FontSans
        {
            get
            {
                return this.m_FontSans;
            }
            set
            {
                this.m_FontSans = value;
            }
        }
        public ImGearPDEFont FontCourier
        {
            get
            {
                return this.m_FontCourier;
            }
            set
            {
                this.m_FontCourier = value;
            }
        }

        #endregion properties
    }
}
