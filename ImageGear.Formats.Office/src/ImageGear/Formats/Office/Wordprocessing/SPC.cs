/*
 * Holds the bullet settings of a DrawingML paragraph: the kind of bullet (a character, an
 * automatic numbering scheme or a picture), plus its start index, color, font and size. L layers
 * the children of one paragraph-properties element over the current values. Calling L in turn on
 * several such elements therefore lets later elements override earlier ones. K and the copy
 * constructor produce a copy for a new layer, and J tells whether any bullet kind is set. The
 * setters are private, so only the constructors and L change an instance.
 */
namespace ImageGear.Formats.Office.Wordprocessing
{
#region Using Directives

    using System;

    using DR = DocumentFormat.OpenXml.Drawing;

    #endregion // Using Directives.

	/// <summary>
	/// Bullet settings of a paragraph.
	/// </summary>
	internal class SPC
	{
        #region Private Members

        private Boolean isPicture;
        private String pictureId;
        private String bulletChar;
        private Nullable<DR.TextAutoNumberSchemeValues> autoScheme;
        private Int32 startIndex;
        private XWC color;
        private DR.TextFontType font;
        private Double size;
        private Double sizePercent;

        #endregion // Private Members.

        #region Constructors

        /// <summary>
        /// A new instance has no bullet kind set, so J is false. Size, size percent and start index
        /// are zero.
        /// </summary>
        public SPC()
        {
            Size = 0;
            SizePercent = 0;
            StartIndex = 0;
        }

        /// <summary>
        /// Every field is taken from other. Color goes through FB when present, while Font is the
        /// same element reference as in other.
        /// </summary>
        public SPC(SPC other)
        {
            IsPicture = other.IsPicture;
            PictureId = other.PictureId;
            BulletChar = other.BulletChar;
            AutoScheme = other.AutoScheme;
            StartIndex = other.StartIndex;
            Color = (other.Color != null) ? other.Color.FB() : null;
            Font = other.Font;
            Size = other.Size;
            SizePercent = other.SizePercent;
        }

        #endregion // Constructors.

        #region Public Properties

        /// <summary>
        /// True when a character, an auto-number scheme or a picture bullet is set; an empty
        /// BulletChar still counts. A NoBullet child in L makes it false.
        /// </summary>
        public Boolean J
        {
            get
            {
                return (BulletChar != null) || (AutoScheme != null) || (IsPicture);
            }
        }

        public Boolean IsPicture
        {
            get
            {
                return isPicture;
            }
            private set
            {
                isPicture = value;
            }
        }

        public String PictureId
        {
            get
            {
                return pictureId;
            }
            private set
            {
                pictureId = value;
            }
        }

        public String BulletChar
        {
            get
            {
                return bulletChar;
            }
            private set
            {
                bulletChar = value;
            }
        }

        public Nullable<DR.TextAutoNumberSchemeValues> AutoScheme
        {
            get
            {
                return autoScheme;
            }
            private set
            {
                autoScheme = value;
            }
        }

        public Int32 StartIndex
        {
            get
            {
                return startIndex;
            }
            private set
            {
                startIndex = value;
            }
        }

        public XWC Color
        {
            get
            {
                return color;
            }
            private set
            {
                color = value;
            }
        }

        public DR.TextFontType Font
        {
            get
            {
                return font;
            }
            private set
            {
                font = value;
            }
        }

        public Double Size
        {
            get
            {
                return size;
            }
            private set
            {
                size = value;
            }
        }

        public Double SizePercent
        {
            get
            {
                return sizePercent;
            }
            private set
            {
                sizePercent = value;
            }
        }

        #endregion // Public Properties.

        #region Public Methods

        // @"SPC.K()"
        public SPC K()
        {
            return new SPC(this);
        }

        // @"SPC.L(TextParagraphPropertiesType)"
        public void L(DR.TextParagraphPropertiesType properties)
        {
            if (properties == null)
            {
                return;
            }

            // Children are applied in document order. Each of the four kind elements clears the
            // other kinds, so the last one wins. For example, a CharacterBullet followed by an
            // AutoNumberedBullet leaves BulletChar null and AutoScheme set. Color, font and size
            // children change only their own values.
            foreach (DocumentFormat.OpenXml.OpenXmlElement child in properties.Elements())
            {
                DR.NoBullet noBullet = child as DR.NoBullet;
                if (noBullet != null)
                {
                    BulletChar = null;
                    AutoScheme = null;
                    IsPicture = false;
                    continue;
                }

                DR.CharacterBullet characterBullet = child as DR.CharacterBullet;
                if (characterBullet != null)
                {
                    BulletChar = (String)(characterBullet.Char ?? String.Empty);
                    AutoScheme = null;
                    IsPicture = false;
                    continue;
                }

                DR.PictureBullet pictureBullet = child as DR.PictureBullet;
                if (pictureBullet != null)
                {
                    // The other kinds do not clear PictureId; only IsPicture says whether it
                    // applies.
                    PictureId = (String)pictureBullet.Blip.Embed;
                    BulletChar = null;
                    AutoScheme = null;
                    IsPicture = true;
                    continue;
                }

                DR.AutoNumberedBullet autoNumbered = child as DR.AutoNumberedBullet;
                if (autoNumbered != null)
                {
                    AutoScheme = (Nullable<DR.TextAutoNumberSchemeValues>)autoNumbered.Type;
                    // A missing StartAt gives 0.
                    StartIndex = (autoNumbered.StartAt != null ? (Int32)autoNumbered.StartAt : 0);
                    BulletChar = null;
                    IsPicture = false;
                    continue;
                }

                DR.BulletColor bulletColor = child as DR.BulletColor;
                if (bulletColor != null)
                {
                    Color = new XWC(bulletColor);
                    continue;
                }

                DR.BulletFont bulletFont = child as DR.BulletFont;
                if (bulletFont != null)
                {
                    Font = bulletFont;
                    continue;
                }

                DR.BulletSizePoints sizePoints = child as DR.BulletSizePoints;
                if (sizePoints != null)
                {
                    // The point size is stored in hundredths, so a Val of 1200 gives 12.0, and a
                    // missing Val keeps the old Size. Only one size mode stays active: a positive
                    // point size sets SizePercent to zero.
                    Size = (sizePoints.Val != null ? sizePoints.Val.Value / 100.0 : Size);
                    if (Size > 0)
                    {
                        SizePercent = 0;
                    }
                    continue;
                }

                DR.BulletSizePercentage sizePercentage = child as DR.BulletSizePercentage;
                if (sizePercentage != null)
                {
                    // The percentage is stored in thousandths, so a Val of 100000 gives 100.0. A
                    // positive result sets Size to zero, the reverse of the point-size case.
                    SizePercent = (sizePercentage.Val != null ? sizePercentage.Val.Value / 1000.0 : SizePercent);
                    if (SizePercent > 0)
                    {
                        Size = 0;
                    }
                    continue;
                }
            } // foreach Child.
        } // SPC.L().

        #endregion // Public Methods.

    } // class SPC.

} // namespace ImageGear.Formats.Office.Wordprocessing.
