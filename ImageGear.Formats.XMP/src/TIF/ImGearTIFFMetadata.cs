using System;
using ImageGear.Core;

namespace ImageGear.Formats.TIF
{
    /// <summary>
    /// Represents a strongly typed wrapper around an ImGearMetadataTree that contains TIFF metadata information.
    /// </summary>
    public class ImGearTIFFMetadata : ImageGear.Formats.ImGearFormatMetadata
    {
        #region Internal or private members

        /// <summary>
        /// Wraps an existing metadata tree rather than creating a new one, so changes made through
        /// the properties go into that tree.
        /// </summary>
        internal ImGearTIFFMetadata(ImGearMetadataTree source)
            : base(source)
        {
        }

        // Utility method
        private static bool s_IsAllDigits(string str)
        {
            // An empty string passes this check; the callers only ever pass fixed-width substrings
            // of 2 or 4 characters.
            foreach (char c in str)
            {
                if (!char.IsDigit(c))
                {
                    return false;
                }
            }
            return true;
        }
        // From a TIFF DateTime string, extract the formal DateTime value
        private static bool s_StringToDateTime(string dateString, out DateTime dateTime)
        {
            // An out parameter must be assigned before any return, so every failure path hands
            // back a default DateTime (DateTime.MinValue) that callers must ignore when false is
            // returned.
            dateTime = new DateTime();
            if (dateString == null)
            {
                return false;
            }

            // Any string of 19 or more characters gets through, so every fixed index read below (0
            // to 18) is in range, and characters after the seconds are ignored.
            if (dateString.Length < 19)	// Length of fixed string "YYYY:MM:DD HH:MM:SS"
            {
                return false;
            }
            // Get the first 4 positions for the year
            string temp = dateString.Substring(0, 4);
            if (!s_IsAllDigits(temp))
            {
                return false;
            }
            // Four checked digits give at most 9999, so int.Parse cannot overflow here; the range
            // is checked later by the DateTime constructor.
            int year = int.Parse(temp);

            // The 5th position must be a colon
            if (dateString[4] != ':')
            {
                return false;
            }

            // Get the next two digits for the month
            temp = dateString.Substring(5, 2);
            if (!s_IsAllDigits(temp))
            {
                return false;
            }
            int month = int.Parse(temp);

            // The 8th position must be a colon
            if (dateString[7] != ':')
            {
                return false;
            }

            // Get the next two digits for the day
            temp = dateString.Substring(8, 2);
            if (!s_IsAllDigits(temp))
            {
                return false;
            }
            int day = int.Parse(temp);

            // The 11th position must be a space
            if (dateString[10] != ' ')
            {
                return false;
            }

            // Get the next two digits for the hour
            temp = dateString.Substring(11, 2);
            if (!s_IsAllDigits(temp))
            {
                return false;
            }
            int hour = int.Parse(temp);

            // The 14th position must be a colon
            if (dateString[13] != ':')
            {
                return false;
            }

            // Get the next two digits for the minute
            temp = dateString.Substring(14, 2);
            if (!s_IsAllDigits(temp))
            {
                return false;
            }
            int minute = int.Parse(temp);

            // The 17th position must be a colon
            if (dateString[16] != ':')
            {
                return false;
            }

            // Get the last two digits for the second
            temp = dateString.Substring(17, 2);
            if (!s_IsAllDigits(temp))
            {
                return false;
            }
            int second = int.Parse(temp);

            // We got our values without a parsing problem, 
            // but can we use those values to create an actual date?
            try
            {
                // The digit checks only prove each field is numeric, not that it is a real date or
                // time; month 13, day 30 in month 02, or hour 24 makes this constructor throw
                // ArgumentOutOfRangeException, which is caught below.
                dateTime = new DateTime(year, month, day, hour, minute, second);
                return true;
            }
            catch (ArgumentOutOfRangeException)
            {

            }
            // Our check for conversion to number format prevents us from checking these failures separately
            return false;

        }
        // From a DateTime, generate the TIFF standard DateTime string
        private static string s_DateTimeToString(DateTime dateTime)
        {
            // Each field is zero-padded to the width of "YYYY:MM:DD HH:MM:SS", so day 5 of month 3
            // of year 7 at 09:04:00 becomes "0007:03:05 09:04:00". Milliseconds and DateTimeKind
            // are dropped, so a round trip through s_StringToDateTime keeps only whole seconds.
            return string.Format("{0:0000}:{1:00}:{2:00} {3:00}:{4:00}:{5:00}", dateTime.Year, dateTime.Month, dateTime.Day, dateTime.Hour, dateTime.Minute, dateTime.Second);
        }

        // Convert the String form to a DateTime type, or null
        internal static DateTime? s_StringToDateTime(string src)
        {
            if (src == null)
            {
                return null;
            }
            DateTime result;
            // This calls the private two-argument overload; the two overloads are told apart by
            // their signatures, not by name.
            bool converted = s_StringToDateTime(src, out result);
            // A missing string and a malformed string both give null, so callers cannot tell an
            // absent tag from an unreadable one.
            if (converted == false)
            {
                return null;
            }
            return result;
        }

        // Convert DateTime to TIFF DateTime string, or null
        internal static string s_DateTimeToString(DateTime? src)
        {
            // A null DateTime? gives a null string, which the property setters pass on to SetValue
            // in the same way as the other null values.
            if (src.HasValue)
            {
                return s_DateTimeToString(src.Value);
            }
            return null;
        }
        #endregion

        #region Constructor

        /// <summary>
        /// Initializes a new instance of the ImGearTIFFMetadata class.
        /// </summary>
		public ImGearTIFFMetadata()
            : base(new ImGearMetadataTree(ImGearMetadataFormats.TIF, Convert.ToInt32(ImGearTIFTagIDs.FORMAT)))
		{
		}
		#endregion 

        #region Properties

		/// <summary>
		/// Gets or sets the NewSubfileType field within the ImGearTIFFMetadata.
		/// </summary>
		public ImGearTIFFNewSubFileTypeMasks? NewSubfileType
		{
			get
            {
                // A missing tag gives null rather than a default of 0, so callers can tell "not
                // present" apart from a stored zero.
                var val = base.MetadataTree.GetUInt32(ImGearTIFTagIDs.NEW_SUBFILE_TYPE);
                if ( val == null )
                {
                    return null;
                }
                // Casting to an enum does not check the value, so a tag value outside the named
                // masks still comes back as a non-null enum value.
                return (ImGearTIFFNewSubFileTypeMasks)val.Value;
			}
			set
			{
				// A null value is passed straight to SetValue, the same as for every other setter
				// in this class, so clearing works the same way for enum fields and plain numeric
				// fields.
				this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.NEW_SUBFILE_TYPE, value.HasValue ? (UInt32?)value.Value : null);
			}
		}

        /// <summary>
        /// Gets or sets the SubFileType field within the ImGearTIFFMetadata.
        /// </summary>
		public ImGearTIFFSubFileType? SubFileType
        {
            get
            {
                var val = base.MetadataTree.GetUInt16(ImGearTIFTagIDs.SUBFILE_TYPE);
                if ( val == null )
                {
                    return null;
                }
                // As with the other enum getters, the raw UInt16 is cast without checking it
                // against the named values.
                return (ImGearTIFFSubFileType)val.Value;
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.SUBFILE_TYPE, value.HasValue ? (UInt16?)value.Value : null);
            }
        }

        /// <summary>
        /// Gets or sets the ImageWidth field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32? ImageWidth
        {
            get
            {
                return this.MetadataTree.GetUInt32(ImGearTIFTagIDs.IMAGE_WIDTH);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.IMAGE_WIDTH, value);
            }
        }

        /// <summary>
        /// Gets or sets the ImageLength field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32? ImageLength
        {
            get
            {
                return this.MetadataTree.GetUInt32(ImGearTIFTagIDs.IMAGE_HEIGHT);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.IMAGE_HEIGHT, value);
            }
        }

        /// <summary>
        /// Gets or sets the BitsPerSample field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] BitsPerSample
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.BITS_PER_SAMPLE);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.BITS_PER_SAMPLE, value);
            }
        }

        /// <summary>
        /// Gets or sets the Compression field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearTIFFCompression? Compression
        {
            get
            {
                var val = base.MetadataTree.GetUInt16(ImGearTIFTagIDs.COMPRESSION);
                if ( val == null )
                {
                    return null;
                }
                return (ImGearTIFFCompression)val.Value;
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.COMPRESSION, value.HasValue ? (UInt16?)value.Value : null);
            }
        }

        /// <summary>
        /// Gets or sets the PhotometricInterpretation field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearTIFFPhotoInterpretation? PhotometricInterpretation
        {
            get
            {
                var val = base.MetadataTree.GetUInt16(ImGearTIFTagIDs.PHOTO_INTERP);
                if ( val == null )
                {
                    return null;
                }
                return (ImGearTIFFPhotoInterpretation)val.Value;
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.PHOTO_INTERP, value.HasValue ? (UInt16?)value.Value : null);
            }
        }

        /// <summary>
        /// Gets or sets the Threshholding field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? Threshholding
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.THRESHOLDING);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.THRESHOLDING, value);
            }
        }

        /// <summary>
        /// Gets or sets the CellWidth field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? CellWidth
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.CELL_WIDTH);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.CELL_WIDTH, value);
            }
        }

        /// <summary>
        /// Gets or sets the CellLength field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? CellLength
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.CELL_HEIGHT);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.CELL_HEIGHT, value);
            }
        }

        /// <summary>
        /// Gets or sets the FillOrder field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearTIFFFillOrder? FillOrder
        {
            get
            {
                var val = base.MetadataTree.GetUInt16(ImGearTIFTagIDs.FILL_ORDER);
                if ( val == null )
                {
                    return null;
                }
                return (ImGearTIFFFillOrder)val.Value;
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.FILL_ORDER, value.HasValue ? (UInt16?)value.Value : null);
            }
        }

        /// <summary>
        /// Gets or sets the DocumentName field within the ImGearTIFFMetadata.
        /// </summary>
        public string DocumentName
        {
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.DOC_NAME);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.DOC_NAME, value);
            }
        }

        /// <summary>
        /// Gets or sets the ImageDescription field within the ImGearTIFFMetadata.
        /// </summary>
        public string ImageDescription
        {
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.DESCRIPTION);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.DESCRIPTION, value);
            }
        }

        /// <summary>
        /// Gets or sets the Device make field within the ImGearTIFFMetadata.
        /// </summary>
        public string Make
        {
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.MAKE);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.MAKE, value);
            }
        }

        /// <summary>
        /// Gets or sets the Device model field within the ImGearTIFFMetadata.
        /// </summary>
        public string Model
        {
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.MODEL);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.MODEL, value);
            }
        }
		
        /// <summary>
        /// Gets or sets the StripOffsets field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] StripOffsets
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.STRIP_OFFSETS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.STRIP_OFFSETS, value);
            }
        }

        /// <summary>
        /// Gets or sets the Orientation field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearTIFFOrientation? Orientation
        {
            get
            {
                var val = base.MetadataTree.GetUInt16(ImGearTIFTagIDs.ORIENTATION);
                if ( val == null )
                {
                    return null;
                }
                return (ImGearTIFFOrientation)val.Value;
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.ORIENTATION, value.HasValue ? (UInt16?)value.Value : null);
            }
        }

        /// <summary>
        /// Gets or sets the SamplesPerPixel field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? SamplesPerPixel
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.SAMPLES_PER_PIXEL);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.SAMPLES_PER_PIXEL, value);
            }
        }

        /// <summary>
        /// Gets or sets the RowsPerStrip field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32? RowsPerStrip
        {
            get
            {
                return this.MetadataTree.GetUInt32(ImGearTIFTagIDs.ROWS_PER_STRIP);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.ROWS_PER_STRIP, value);
            }
        }

        /// <summary>
        /// Gets or sets the StripByteCounts field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] StripByteCounts
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.STRIP_BYTE_COUNT);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.STRIP_BYTE_COUNT, value);
            }
        }

        /// <summary>
        /// Gets or sets the MinSampleValue field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] MinSampleValue
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.MIN_SAMPLE_VAL);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.MIN_SAMPLE_VAL, value);
            }
        }

        /// <summary>
        /// Gets or sets the MaxSampleValue field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] MaxSampleValue
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.MAX_SAMPLE_VAL);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.MAX_SAMPLE_VAL, value);
            }
        }

        /// <summary>
        /// Gets or sets the XResolution field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearRationalUInt? XResolution
        {
            get
            {
                // The resolution is kept as a rational value (numerator and denominator), not as a
                // floating-point number, so no precision is lost on a round trip.
                return this.MetadataTree.GetRationalUInt(ImGearTIFTagIDs.X_RES);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.X_RES, value);
            }
        }

        /// <summary>
        /// Gets or sets the YResolution field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearRationalUInt? YResolution
        {
            get
            {
                return this.MetadataTree.GetRationalUInt(ImGearTIFTagIDs.Y_RES);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.Y_RES, value);
            }
        }

        /// <summary>
        /// Gets or sets the PlanarConfig field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearTIFFPlanarConfig? PlanarConfig
        {
            get
            {
                var val = base.MetadataTree.GetUInt16(ImGearTIFTagIDs.PLANAR_CONFIG);
                if ( val == null )
                {
                    return null;
                }
                return (ImGearTIFFPlanarConfig)val.Value;
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.PLANAR_CONFIG, value.HasValue ? (UInt16?)value.Value : null);
            }
        }

        /// <summary>
        /// Gets or sets the PageName field within the ImGearTIFFMetadata.
        /// </summary>
        public string PageName
        {
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.PAGE_NAME);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.PAGE_NAME, value);
            }
        }

        /// <summary>
        /// Gets or sets the XPosition field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearRationalUInt? XPosition
        {
            get
            {
                return this.MetadataTree.GetRationalUInt(ImGearTIFTagIDs.X_POS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.X_POS, value);
            }
        }

        /// <summary>
        /// Gets or sets the YPosition field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearRationalUInt? YPosition
        {
            get
            {
                return this.MetadataTree.GetRationalUInt(ImGearTIFTagIDs.Y_POS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.Y_POS, value);
            }
        }

        /// <summary>
        /// Gets or sets the FreeOffsets field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] FreeOffsets
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.FREE_OFFSETS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.FREE_OFFSETS, value);
            }
        }

        /// <summary>
        /// Gets or sets the FreeByteCounts field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] FreeByteCounts
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.FREE_BYTE_COUNTS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.FREE_BYTE_COUNTS, value);
            }
        }

        /// <summary>
        /// Gets or sets the GrayResponseUnit field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? GrayResponseUnit
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.GRAY_RESPONSE_UNIT);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.GRAY_RESPONSE_UNIT, value);
            }
        }

        /// <summary>
        /// Gets or sets the GrayResponseCurve field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] GrayResponseCurve
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.GRAY_RESPONSE_CURVE);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.GRAY_RESPONSE_CURVE, value);
            }
        }

        /// <summary>
        /// Gets or sets the T4Options field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32? T4Options
        {
            get
            {
                return this.MetadataTree.GetUInt32(ImGearTIFTagIDs.T4_OPTIONS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.T4_OPTIONS, value);
            }
        }

        /// <summary>
        /// Gets or sets the T6Options field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32? T6Options
        {
            get
            {
                return this.MetadataTree.GetUInt32(ImGearTIFTagIDs.T6_OPTIONS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.T6_OPTIONS, value);
            }
        }

        /// <summary>
        /// Gets or sets the ResolutionUnit field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearTIFFResolutionUnit? ResolutionUnit
        {
            get
            {
                var val = base.MetadataTree.GetUInt16(ImGearTIFTagIDs.RES_UNIT);
                if ( val == null )
                {
                    return null;
                }
                return (ImGearTIFFResolutionUnit)val.Value;
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.RES_UNIT, value.HasValue ? (UInt16?)value.Value : null);
            }
        }

        /// <summary>
        /// Gets or sets the PageNumber field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] PageNumber
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.PAGE_NUMBER);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.PAGE_NUMBER, value);
            }
        }

        /// <summary>
        /// Gets or sets the TransferFunction field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] TransferFunction
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.TRANSFER_FUNC);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.TRANSFER_FUNC, value);
            }
        }

        /// <summary>
        /// Gets or sets the Software field within the ImGearTIFFMetadata.
        /// </summary>
        public string Software
        {
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.SOFTWARE);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.SOFTWARE, value);
            }
        }

        /// <summary>
        /// Gets or sets the DateTime field within the ImGearTIFFMetadata.
        /// </summary>
        public string DateTime
        {
            // The raw TIFF string is returned as it is stored, without checking it; use
            // s_StringToDateTime to get a date value, which gives null when the text does not
            // follow "YYYY:MM:DD HH:MM:SS".
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.DATE_TIME);
            }
            set
            {
                // Any string is stored unchanged; s_DateTimeToString produces the fixed layout
                // that the parser accepts.
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.DATE_TIME, value);
            }
        }

        /// <summary>
        /// Gets or sets the Artist field within the ImGearTIFFMetadata.
        /// </summary>
        public string Artist
        {
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.ARTIST);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.ARTIST, value);
            }
        }

        /// <summary>
        /// Gets or sets the HostComputer field within the ImGearTIFFMetadata.
        /// </summary>
        public string HostComputer
        {
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.HOST_COMPUTER);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.HOST_COMPUTER, value);
            }
        }

        /// <summary>
        /// Gets or sets the PredictorType field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearTIFFPredictorType? PredictorType
        {
            get
            {
                var val = base.MetadataTree.GetUInt16(ImGearTIFTagIDs.PREDICTOR);
                if ( val == null )
                {
                    return null;
                }
                return (ImGearTIFFPredictorType)val.Value;
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.PREDICTOR, value.HasValue ? (UInt16?)value.Value : null);
            }
        }

        /// <summary>
        /// Gets or sets the WhitePoint field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearRationalUInt[] WhitePoint
        {
            get
            {
                return this.MetadataTree.GetRationalUIntArray(ImGearTIFTagIDs.WHITE_POINT);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.WHITE_POINT, value);
            }
        }

        /// <summary>
        /// Gets or sets the PrimaryChromaticities field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearRationalUInt[] PrimaryChromaticities
        {
            get
            {
                return this.MetadataTree.GetRationalUIntArray(ImGearTIFTagIDs.PRIMARY_CHROMA);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.PRIMARY_CHROMA, value);
            }
        }

        /// <summary>
        /// Gets or sets the ColorMap field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] ColorMap
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.COLOR_MAP);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.COLOR_MAP, value);
            }
        }

        /// <summary>
        /// Gets or sets the HalftoneHints field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] HalftoneHints
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.HALFTONE_HINTS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.HALFTONE_HINTS, value);
            }
        }

        /// <summary>
        /// Gets or sets the TileWidth field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32? TileWidth
        {
            get
            {
                return this.MetadataTree.GetUInt32(ImGearTIFTagIDs.TILE_WIDTH);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.TILE_WIDTH, value);
            }
        }

        /// <summary>
        /// Gets or sets the TileLength field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32? TileLength
        {
            get
            {
                return this.MetadataTree.GetUInt32(ImGearTIFTagIDs.TILE_HEIGHT);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.TILE_HEIGHT, value);
            }
        }

        /// <summary>
        /// Gets or sets the TileOffsets field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] TileOffsets
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.TILE_OFFSETS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.TILE_OFFSETS, value);
            }
        }

        /// <summary>
        /// Gets or sets the TileByteCounts field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] TileByteCounts
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.TILE_BYTE_COUNT);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.TILE_BYTE_COUNT, value);
            }
        }

        /// <summary>
        /// Gets or sets the InkSet field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? InkSet
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.INK_SET);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.INK_SET, value);
            }
        }

        /// <summary>
        /// Gets or sets the InkNames field within the ImGearTIFFMetadata.
        /// </summary>
        public string[] InkNames
        {
            get
            {
                // The tag is stored as one string with NUL separators, and this getter splits it
                // into separate ink names.
                return ImGearFormatMetadata.SplitValues(this.MetadataTree.GetString(ImGearTIFTagIDs.INK_NAMES), '\0');
            }
            set
            {
                // The names are joined with NUL separators before storing, which mirrors the split
                // done in the getter.
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.INK_NAMES, ImGearFormatMetadata.JoinValues(value, '\0'));
            }
        }

        /// <summary>
        /// Gets or sets the NumberOfInks field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? NumberOfInks
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.NUMBER_OF_INKS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.NUMBER_OF_INKS, value);
            }
        }

        /// <summary>
        /// Gets or sets the DotRange field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] DotRange
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.DOT_RANGE);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.DOT_RANGE, value);
            }
        }

        /// <summary>
        /// Gets or sets the TargetPrinter field within the ImGearTIFFMetadata.
        /// </summary>
        public string TargetPrinter
        {
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.TARGET_PRINTER);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.TARGET_PRINTER, value);
            }
        }

        /// <summary>
        /// Gets or sets the ExtraSamples field within the ImGearTIFFMetadata.
        /// </summary>
        public byte[] ExtraSamples
        {
            get
            {
                // The samples are read as raw bytes, so no per-sample type conversion is done
                // here.
                return this.MetadataTree.GetUInt8Array(ImGearTIFTagIDs.EXTRA_SAMPLES);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.EXTRA_SAMPLES, value);
            }
        }

        /// <summary>
        /// Gets or sets the SampleFormat field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] SampleFormat
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.SAMPLE_FORMAT);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.SAMPLE_FORMAT, value);
            }
        }

        /// <summary>
        /// Gets or sets the SMinSampleValue field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] SMinSampleValue
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.SMIN_SAMPLE_VAL);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.SMIN_SAMPLE_VAL, value);
            }
        }

        /// <summary>
        /// Gets or sets the SMaxSampleValue field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] SMaxSampleValue
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.SMAX_SAMPLE_VAL);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.SMAX_SAMPLE_VAL, value);
            }
        }

        /// <summary>
        /// Gets or sets the TransferRange field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] TransferRange
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.TRANSFER_RANGE);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.TRANSFER_RANGE, value);
            }
        }

        /// <summary>
        /// Gets or sets the JPEGProc field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? JPEGProc
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.JPEG_PROC);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.JPEG_PROC, value);
            }
        }

        /// <summary>
        /// Gets or sets the JPEGInterchangeFormat field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32? JPEGInterchangeFormat
        {
            get
            {
                return this.MetadataTree.GetUInt32(ImGearTIFTagIDs.JPEG_INTERCHANGE);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.JPEG_INTERCHANGE, value);
            }
        }

        /// <summary>
        /// Gets or sets the JPEGInterchangeFormatLength field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32? JPEGInterchangeFormatLength
        {
            get
            {
                return this.MetadataTree.GetUInt32(ImGearTIFTagIDs.JPEG_INTERCHANGE_LEN);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.JPEG_INTERCHANGE_LEN, value);
            }
        }

        /// <summary>
        /// Gets or sets the JPEGRestartInterval field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? JPEGRestartInterval
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.JPEG_RESTART_INTERVAL);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.JPEG_RESTART_INTERVAL, value);
            }
        }

        /// <summary>
        /// Gets or sets the JPEGLosslessPredictors field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? JPEGLosslessPredictors
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.JPEG_LOSSLESS_PREDICTOR);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.JPEG_LOSSLESS_PREDICTOR, value);
            }
        }

        /// <summary>
        /// Gets or sets the JPEGPointTransforms field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? JPEGPointTransforms
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.JPEG_POINT_TRANSFORMS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.JPEG_POINT_TRANSFORMS, value);
            }
        }

        /// <summary>
        /// Gets or sets the JPEGQTables field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] JPEGQTables
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.JPEG_Q_TABLES);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.JPEG_Q_TABLES, value);
            }
        }

        /// <summary>
        /// Gets or sets the JPEGDCTables field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] JPEGDCTables
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.JPEG_DC_TABLES);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.JPEG_DC_TABLES, value);
            }
        }

        /// <summary>
        /// Gets or sets the JPEGACTables field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] JPEGACTables
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.JPEG_AC_TABLES);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.JPEG_AC_TABLES, value);
            }
        }

        /// <summary>
        /// Gets or sets the YCbCrCoefficients field within the ImGearTIFFMetadata.
        /// </summary>
        public ImGearRationalUInt[] YCbCrCoefficients
        {
            get
            {
                return this.MetadataTree.GetRationalUIntArray(ImGearTIFTagIDs.YCBCR_COEFFICIENTS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.YCBCR_COEFFICIENTS, value);
            }
        }

        /// <summary>
        /// Gets or sets the YCbCrSubSampling field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16[] YCbCrSubSampling
        {
            get
            {
                return this.MetadataTree.GetUInt16Array(ImGearTIFTagIDs.YCBCR_SUBSAMPLING);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.YCBCR_SUBSAMPLING, value);
            }
        }

        /// <summary>
        /// Gets or sets the YCbCrPositioning field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt16? YCbCrPositioning
        {
            get
            {
                return this.MetadataTree.GetUInt16(ImGearTIFTagIDs.YCBCR_POS);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.YCBCR_POS, value);
            }
        }

        /// <summary>
        /// Gets or sets the ReferenceBlackWhite field within the ImGearTIFFMetadata.
        /// </summary>
        public UInt32[] ReferenceBlackWhite
        {
            get
            {
                return this.MetadataTree.GetUInt32Array(ImGearTIFTagIDs.REFERENCE_BLACK_WHITE);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.REFERENCE_BLACK_WHITE, value);
            }
        }

        /// <summary>
        /// Gets or sets the Copyright field within the ImGearTIFFMetadata.
        /// </summary>
        public string Copyright
        {
            get
            {
                return this.MetadataTree.GetString(ImGearTIFTagIDs.COPYRIGHT);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.COPYRIGHT, value);
            }
        }

        /// <summary>
        /// Gets or sets the InterColorProfile field within the ImGearTIFFMetadata.
        /// </summary>
        public byte[] InterColorProfile
		{
            get
            {
                // The profile is returned as an opaque byte block; nothing in this class reads its
                // contents.
                return this.MetadataTree.GetUInt8Array(ImGearTIFTagIDs.ICC_PROFILE);
            }
            set
            {
                this.MetadataTree.SetValue(ImGearMetadataFormats.TIF, ImGearTIFTagIDs.ICC_PROFILE, value);
            }
        }
        #endregion

    }

}
