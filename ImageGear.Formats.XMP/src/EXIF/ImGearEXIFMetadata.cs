/*
 * Exposes EXIF metadata as typed, nullable properties over a metadata tree that the base class
 * holds as Root. Baseline image tags are read and written directly on Root under the EXIF format.
 * Camera and capture tags live in a child tree found by ExifRootId and are written under the
 * ExifPrivate format; AddEXIFRootIfNecessary creates that child when a setter first needs it. GPS
 * data is a separate child of Root, while Interoperability data is a child of the EXIF child tree;
 * each is returned through a wrapper object cached in that child tree's ExtraData. Enumerated tags
 * are stored as raw UInt16 or byte numbers and cast to and from enum types only at the property
 * boundary.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using ImageGear.Core;

namespace ImageGear.Formats.EXIF
{
    /// <summary>
    /// Represents the Exif metadata. For the GPS, Interoperability properties make sense only for Exif metadata
    /// found in decoded EXIF compliant file formats (not ImGMetadataFormats.Exif).
    /// </summary>
    public class ImGearEXIFMetadata : ImGearFormatMetadata
    {
        /// <summary>
        /// ID of the child tree that holds the Exif-specific tags. EXIFRoot looks the child up by
        /// this ID and AddEXIFRootIfNecessary creates it with the same ID, so both must keep using
        /// this one constant or new children would never be found again.
        /// </summary>
        private const int ExifRootId = 1100;
        /// <summary>
        /// ID of the GPS child tree. The GPS property looks it up and removes it directly under
        /// Root, not under the EXIF child tree.
        /// </summary>
        private const int GPSRootId = 1101;
        /// <summary>
        /// ID of the Interoperability child tree, which the Interoperability property reads and
        /// writes under the EXIF child tree rather than under Root.
        /// </summary>
        private const int InteropRootId = 1102;

        /// <summary>
        /// Creates an empty ImGearEXIFMetadata object.
        /// </summary>
        public ImGearEXIFMetadata() : base(new ImGearMetadataTree(ImGearMetadataFormats.EXIF, Convert.ToInt32(ImGearMetadataFormats.EXIF)))
        {
        }

        #region Information About The Image

        /// <summary>
        /// Reads straight from Root, so the result is null whenever the tag is absent. The setter
        /// hands the value, null included, to Root.SetValue under the EXIF format, which is how
        /// every property in this region writes.
        /// </summary>
        public uint? ImageWidth
        {
            get { return Root.GetUInt32(ImGearTIFTagIDs.IMAGE_WIDTH); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.IMAGE_WIDTH, value); }
        }

        /// <summary>
        /// Backed by the IMAGE_HEIGHT tag ID even though the property is named ImageLength, so code
        /// that searches for a height tag ends up here.
        /// </summary>
        public uint? ImageLength
        {
            get { return Root.GetUInt32(ImGearTIFTagIDs.IMAGE_HEIGHT); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.IMAGE_HEIGHT, value); }
        }

        /// <summary>
        /// Array-valued tag: the getter returns whatever UInt16 array Root holds for it, or null
        /// when it is absent. No element count is checked in either direction.
        /// </summary>
        public UInt16[] BitsPerSample
        {
            get { return Root.GetUInt16Array(ImGearTIFTagIDs.BITS_PER_SAMPLE); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.BITS_PER_SAMPLE, value); }
        }

        /// <summary>
        /// The tag is stored as a UInt16 and cast to the enum. A C# enum cast does not check that
        /// the number matches a named member, so a stored 9 comes back as an enum value of 9 even
        /// when no member has that value.
        /// </summary>
        public TIF.ImGearTIFFCompression? Compression
        {
            get
            {
                UInt16? value = Root.GetUInt16(ImGearTIFTagIDs.COMPRESSION);
                // Only a present value is cast; an absent tag passes through as null instead of
                // becoming the enum's zero value.
                return value != null ? (TIF.ImGearTIFFCompression?)value.Value : null;
            }
            set
            {
                // Narrowing the enum to ushort? keeps a null property value null and stores a set
                // value as its plain number.
                Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.COMPRESSION, (ushort?)value);
            }
        }

        /// <summary>
        /// Same UInt16-to-enum pattern as Compression, so an unnamed stored number is returned
        /// as-is rather than rejected.
        /// </summary>
        public TIF.ImGearTIFFPhotoInterpretation? PhotometricInterpretation
        {
            get
            {
                UInt16? value = Root.GetUInt16(ImGearTIFTagIDs.PHOTO_INTERP);
                return value != null ? (TIF.ImGearTIFFPhotoInterpretation?)value.Value : null;
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.PHOTO_INTERP, (ushort?)value);
            }
        }

        /// <summary>
        /// Plain string tag on Root; this property does no trimming or validation of the text it
        /// passes through.
        /// </summary>
        public String ImageDescription
        {
            get { return Root.GetString(ImGearTIFTagIDs.DESCRIPTION); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.DESCRIPTION, value); }
        }

        public String Make
        {
            get { return Root.GetString(ImGearTIFTagIDs.MAKE); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.MAKE, value); }
        }

        public String Model
        {
            get { return Root.GetString(ImGearTIFTagIDs.MODEL); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.MODEL, value); }
        }

        /// <summary>
        /// Read as a UInt32 array. This property does not check its length against StripByteCounts
        /// or RowsPerStrip; keeping them consistent is left to whoever writes them.
        /// </summary>
        public UInt32[] StripOffsets
        {
            get { return Root.GetUInt32Array(ImGearTIFTagIDs.STRIP_OFFSETS); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.STRIP_OFFSETS, value); }
        }

        /// <summary>
        /// Stored as a UInt16 and cast to the orientation enum on read; setting null passes null to
        /// Root.SetValue.
        /// </summary>
        public TIF.ImGearTIFFOrientation? Orientation
        {
            get
            {
                UInt16? value = Root.GetUInt16(ImGearTIFTagIDs.ORIENTATION);
                return value != null ? (TIF.ImGearTIFFOrientation?)value.Value : null;
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.ORIENTATION, (ushort?)value);
            }
        }

        /// <summary>
        /// Returned as a raw ushort, not an enum, so callers get the stored number directly.
        /// </summary>
        public ushort? SamplesPerPixel
        {
            get { return Root.GetUInt16(ImGearTIFTagIDs.SAMPLES_PER_PIXEL); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.SAMPLES_PER_PIXEL, value); }
        }

        public UInt32? RowsPerStrip
        {
            get { return Root.GetUInt32(ImGearTIFTagIDs.ROWS_PER_STRIP); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.ROWS_PER_STRIP, value); }
        }

        public UInt32[] StripByteCounts
        {
            get { return Root.GetUInt32Array(ImGearTIFTagIDs.STRIP_BYTE_COUNT); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.STRIP_BYTE_COUNT, value); }
        }

        /// <summary>
        /// Unsigned rational read with GetRationalUInt; null means the tag is missing, not a zero
        /// resolution.
        /// </summary>
        public ImGearRationalUInt? XResolution
        {
            get
            {
                return Root.GetRationalUInt(ImGearTIFTagIDs.X_RES);
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.X_RES, value);
            }
        }

        public ImGearRationalUInt? YResolution
        {
            get
            {
                return Root.GetRationalUInt(ImGearTIFTagIDs.Y_RES);
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.Y_RES, value);
            }
        }

        /// <summary>
        /// UInt16-to-enum pattern again; the setter stores the enum's number through a ushort?
        /// cast.
        /// </summary>
        public TIF.ImGearTIFFPlanarConfig? PlanarConfig
        {
            get
            {
                UInt16? value = Root.GetUInt16(ImGearTIFTagIDs.PLANAR_CONFIG);
                return value != null ? (TIF.ImGearTIFFPlanarConfig?)value.Value : null;
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.PLANAR_CONFIG, (ushort?)value);
            }
        }

        /// <summary>
        /// Resolution unit for XResolution and YResolution, stored as a UInt16 and surfaced as the
        /// TIFF enum; FocalPlaneResolutionUnit reuses the same enum for the EXIF child tree.
        /// </summary>
        public TIF.ImGearTIFFResolutionUnit? ResolutionUnit
        {
            get
            {
                UInt16? value = Root.GetUInt16(ImGearTIFTagIDs.RES_UNIT);
                return value != null ? (TIF.ImGearTIFFResolutionUnit?)value.Value : null;
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.RES_UNIT, (ushort?)value);
            }
        }

        /// <summary>
        /// UInt16 array passed through unchanged; this property does not enforce any expected table
        /// size.
        /// </summary>
        public ushort[] TransferFunction
        {
            get { return Root.GetUInt16Array(ImGearTIFTagIDs.TRANSFER_FUNC); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.TRANSFER_FUNC, value); }
        }

        public String Software
        {
            get { return Root.GetString(ImGearTIFTagIDs.SOFTWARE); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.SOFTWARE, value); }
        }

        /// <summary>
        /// Kept as a plain string: this property does not parse or format it as a date, so text
        /// stored here is returned unchanged.
        /// </summary>
        public String DateTime
        {
            get { return Root.GetString(ImGearTIFTagIDs.DATE_TIME); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.DATE_TIME, value); }
        }

        public String Artist
        {
            get { return Root.GetString(ImGearTIFTagIDs.ARTIST); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.ARTIST, value); }
        }

        /// <summary>
        /// Array of unsigned rationals; neither accessor checks how many elements the array has.
        /// </summary>
        public ImGearRationalUInt[] WhitePoint
        {
            get { return Root.GetRationalUIntArray(ImGearTIFTagIDs.WHITE_POINT); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.WHITE_POINT, value); }
        }

        /// <summary>
        /// Same unsigned-rational array handling as WhitePoint, with no element count check.
        /// </summary>
        public ImGearRationalUInt[] PrimaryChromaticities
        {
            get { return Root.GetRationalUIntArray(ImGearTIFTagIDs.PRIMARY_CHROMA); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.PRIMARY_CHROMA, value); }
        }

        /// <summary>
        /// An offset and JPEGInterchangeFormatLength are independent properties here; neither
        /// setter checks or updates the other.
        /// </summary>
        public UInt32? JPEGInterchangeFormat
        {
            get { return Root.GetUInt32(ImGearTIFTagIDs.JPEG_INTERCHANGE); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.JPEG_INTERCHANGE, value); }
        }

        public UInt32? JPEGInterchangeFormatLength
        {
            get { return Root.GetUInt32(ImGearTIFTagIDs.JPEG_INTERCHANGE_LEN); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.JPEG_INTERCHANGE_LEN, value); }
        }

        /// <summary>
        /// Unsigned rational array on Root; the element count is not checked.
        /// </summary>
        public ImGearRationalUInt[] YCbCrCoefficients
        {
            get
            {
                return Root.GetRationalUIntArray(ImGearTIFTagIDs.YCBCR_COEFFICIENTS);
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.YCBCR_COEFFICIENTS, value);
            }
        }

        /// <summary>
        /// UInt16 array read and written as-is, with no check on how many factors it holds.
        /// </summary>
        public ushort[] YCbCrSubSampling
        {
            get
            {
                return Root.GetUInt16Array(ImGearTIFTagIDs.YCBCR_SUBSAMPLING);
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.YCBCR_SUBSAMPLING, value);
            }
        }

        /// <summary>
        /// Returned as a raw ushort rather than an enum, unlike Orientation and PlanarConfig.
        /// </summary>
        public ushort? YCbCrPositioning
        {
            get
            {
                return Root.GetUInt16(ImGearTIFTagIDs.YCBCR_POS);
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.YCBCR_POS, value);
            }
        }

        /// <summary>
        /// Read as a UInt32 array even though the neighbouring colour tags use rational arrays;
        /// changing the getter would change how stored values are read back.
        /// </summary>
        public UInt32[] ReferenceBlackWhite
        {
            get { return Root.GetUInt32Array(ImGearTIFTagIDs.REFERENCE_BLACK_WHITE); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.REFERENCE_BLACK_WHITE, value); }
        }

        public String Copyright
        {
            get { return Root.GetString(ImGearTIFTagIDs.COPYRIGHT); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.COPYRIGHT, value); }
        }
        #endregion

        #region Overarching Metadata Properties

        /// <summary>
        /// Gets or sets the profile currently embedded in the file
        /// </summary>
        public byte[] InterColorProfile
        {
            // The ICC profile bytes come from Root itself, not from the EXIF child tree, so this
            // tag is available without creating that child.
            get { return Root.GetUInt8Array(ImGearTIFTagIDs.ICC_PROFILE); }
            set { Root.SetValue(ImGearMetadataFormats.EXIF, ImGearTIFTagIDs.ICC_PROFILE, value); }
        }

        #endregion

        #region EXIF Version String

        /// <summary>
        /// First property backed by the EXIF child tree. The getter returns null when that child is
        /// missing, so a missing child and a missing tag look the same to callers.
        /// </summary>
        public byte[] ExifVersion
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt8Array(ImGearEXIFTagIDs.ExifVersion) : null; }
            // A non-null value first creates the EXIF child; a null value is applied only if the
            // child already exists, so clearing a tag never creates an empty child. Example: on
            // fresh metadata ExifVersion = null does nothing, while ExifVersion = new byte[4] adds
            // the child with ID 1100 and then stores the four bytes under ExifPrivate.
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExifVersion, value); } }
        }

        public byte[] FlashPixVersion
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt8Array(ImGearEXIFTagIDs.FlashpixVersion) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FlashpixVersion, value); } }
        }

        public ImGearEXIFColorSpace? ColorSpace
        {
            get
            {
                // Either a missing EXIF child or a missing tag yields null here, and only a
                // present number is cast to the enum.
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.IGEXIF_ColorSpace) : null;
                return value != null ? (ImGearEXIFColorSpace?)value.Value : null;
            }
            // Same create-on-non-null rule as the other EXIF setters, with the enum narrowed to
            // ushort? before storing.
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.IGEXIF_ColorSpace, (ushort?)value); } }
        }

        public byte[] ComponentsConfiguration
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt8Array(ImGearEXIFTagIDs.IGEXIF_ComponentsConfiguration) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.IGEXIF_ComponentsConfiguration, value); } }
        }

        /// <summary>
        /// Unsigned rational in the EXIF child tree; null when either the child or the tag is
        /// absent.
        /// </summary>
        public ImGearRationalUInt? CompressedBitsPerPixel
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.CompressedBitsPerPixel) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.CompressedBitsPerPixel, value); } }
        }

        /// <summary>
        /// UInt32 in the EXIF child tree. It is kept separately from ImageWidth on Root, and
        /// neither property updates the other.
        /// </summary>
        public UInt32? PixelXDimension
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt32(ImGearEXIFTagIDs.IGEXIF_PixelXDimension) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.IGEXIF_PixelXDimension, value); } }
        }

        /// <summary>
        /// Paired in meaning with PixelXDimension, but the two are written independently.
        /// </summary>
        public UInt32? PixelYDimension
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt32(ImGearEXIFTagIDs.IGEXIF_PixelYDimension) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.IGEXIF_PixelYDimension, value); } }
        }

        /// <summary>
        /// Raw bytes, not a string: any character-code prefix or encoding inside the bytes is left
        /// to the caller.
        /// </summary>
        public byte[] UserComment
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt8Array(ImGearEXIFTagIDs.UserComment) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.UserComment, value); } }
        }

        public string RelatedSoundFile
        {
            get { return EXIFRoot != null ? EXIFRoot.GetString(ImGearEXIFTagIDs.RelatedSoundFile) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.RelatedSoundFile, value); } }
        }

        /// <summary>
        /// String in the EXIF child tree with no date parsing here, like DateTime on Root.
        /// </summary>
        public string DateTimeOriginal
        {
            get { return EXIFRoot != null ? EXIFRoot.GetString(ImGearEXIFTagIDs.DateTimeOriginal) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.DateTimeOriginal, value); } }
        }

        public string DateTimeDigitized
        {
            get { return EXIFRoot != null ? EXIFRoot.GetString(ImGearEXIFTagIDs.DateTimeDigitized) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.DateTimeDigitized, value); } }
        }

        /// <summary>
        /// Sub-second text is stored apart from the DateTime strings; this property does not
        /// combine them.
        /// </summary>
        public string SubSecTime
        {
            get { return EXIFRoot != null ? EXIFRoot.GetString(ImGearEXIFTagIDs.SubSecTime) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubSecTime, value); } }
        }

        public string SubSecTimeOriginal
        {
            get { return EXIFRoot != null ? EXIFRoot.GetString(ImGearEXIFTagIDs.SubSecTimeOriginal) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubSecTimeOriginal, value); } }
        }

        public string SubSecTimeDigitized
        {
            get { return EXIFRoot != null ? EXIFRoot.GetString(ImGearEXIFTagIDs.SubSecTimeDigitized) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubSecTimeDigitized, value); } }
        }

        /// <summary>
        /// Unsigned rational; callers get the numerator and denominator as stored, with no
        /// reduction performed here.
        /// </summary>
        public ImGearRationalUInt? ExposureTime
        {
            get { return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.ExposureTime) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExposureTime, value); } }
        }

        public ImGearRationalUInt? FNumber
        {
            get { return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.FNumber) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FNumber, value); } }
        }

        public ImGearEXIFExposureProgram? ExposureProgram
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.ExposureProgram) : null;
                return value != null ? (ImGearEXIFExposureProgram?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExposureProgram, (ushort?)value); } }
        }

        public string SpectralSensitivity
        {
            get { return EXIFRoot != null ? EXIFRoot.GetString(ImGearEXIFTagIDs.SpectralSensitivity) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SpectralSensitivity, value); } }
        }

        /// <summary>
        /// UInt16 array from the EXIF child tree; an empty or absent tag comes back as whatever
        /// GetUInt16Array returns, null when the child is missing.
        /// </summary>
        public UInt16[] ISOSpeedRatings
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt16Array(ImGearEXIFTagIDs.ISOSpeedRatings) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ISOSpeedRatings, value); } }
        }

        public byte[] OECF
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt8Array(ImGearEXIFTagIDs.OECF) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.OECF, value); } }
        }

        /// <summary>
        /// Signed rational read with GetRationalInt, unlike the unsigned ApertureValue below.
        /// Switching the type would change which tree getter reads the tag.
        /// </summary>
        public ImGearRationalInt? ShutterSpeedValue
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalInt(ImGearEXIFTagIDs.ShutterSpeedValue) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ShutterSpeedValue, value); } }
        }

        public ImGearRationalUInt? ApertureValue
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.ApertureValue) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ApertureValue, value); } }
        }

        /// <summary>
        /// Signed rational, so negative values survive the round trip through GetRationalInt and
        /// SetValue.
        /// </summary>
        public ImGearRationalInt? BrightnessValue
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalInt(ImGearEXIFTagIDs.BrightnessValue) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.BrightnessValue, value); } }
        }

        /// <summary>
        /// Signed rational, read and written the same way as BrightnessValue.
        /// </summary>
        public ImGearRationalInt? ExposureBiasValue
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalInt(ImGearEXIFTagIDs.ExposureBiasValue) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExposureBiasValue, value); } }
        }

        public ImGearRationalUInt? MaxApertureValue
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.MaxApertureValue) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.MaxApertureValue, value); } }
        }

        public ImGearRationalUInt? SubjectDistance
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.SubjectDistance) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubjectDistance, value); } }
        }

        /// <summary>
        /// UInt16 cast to the metering enum; an unnamed stored number is passed through as that
        /// number.
        /// </summary>
        public ImGearEXIFMeteringMode? MeteringMode
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.MeteringMode) : null;
                return value != null ? (ImGearEXIFMeteringMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.MeteringMode, (ushort?)value); } }
        }

        public ImGearEXIFLightSource? LightSource
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.LightSource) : null;
                return value != null ? (ImGearEXIFLightSource?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.LightSource, (ushort?)value); } }
        }

        /// <summary>
        /// Returned as a raw ushort rather than an enum, so any bit meaning in the number is left
        /// to the caller.
        /// </summary>
        public ushort? Flash
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.Flash) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.Flash, value); } }
        }

        public ImGearRationalUInt? FocalLength
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.FocalLength) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FocalLength, value); } }
        }

        public ImGearRationalUInt? FlashEnergy
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.FlashEnergy) : null;
            }
            // Unlike the other setters in this region, this one calls AddEXIFRootIfNecessary even
            // for null. Assigning null on metadata without an EXIF child therefore creates an
            // empty child tree before storing the null.
            set { AddEXIFRootIfNecessary(); EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FlashEnergy, value); }
        }

        public byte[] SpatialFrequencyResponse
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt8Array(ImGearEXIFTagIDs.SpatialFrequencyResponse) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SpatialFrequencyResponse, value); } }
        }

        public ImGearRationalUInt? FocalPlaneXResolution
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.FocalPlaneXResolution) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FocalPlaneXResolution, value); } }
        }

        public ImGearRationalUInt? FocalPlaneYResolution
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.FocalPlaneYResolution) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FocalPlaneYResolution, value); } }
        }

        /// <summary>
        /// Reads a tag from the EXIF child tree but converts it with the TIFF resolution unit enum
        /// used by ResolutionUnit on Root.
        /// </summary>
        public TIF.ImGearTIFFResolutionUnit? FocalPlaneResolutionUnit
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.FocalPlaneResolutionUnit) : null;
                return value != null ? (TIF.ImGearTIFFResolutionUnit?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FocalPlaneResolutionUnit, (ushort?)value); } }
        }

        /// <summary>
        /// UInt16 array in the EXIF child tree; the number of coordinates is not checked.
        /// </summary>
        public ushort[] SubjectLocation
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt16Array(ImGearEXIFTagIDs.SubjectLocation) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubjectLocation, value); } }
        }

        public ImGearRationalUInt? ExposureIndex
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.ExposureIndex) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExposureIndex, value); } }
        }

        public ImGearEXIFSensingMethod? SensingMethod
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.SensingMethod) : null;
                return value != null ? (ImGearEXIFSensingMethod?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SensingMethod, (ushort?)value); } }
        }

        /// <summary>
        /// Stored as a single byte via GetUInt8, not a UInt16 like the other enums; the setter
        /// narrows to byte? to match.
        /// </summary>
        public ImGearEXIFFileSource? FileSource
        {
            get
            {
                byte? value = EXIFRoot != null ? EXIFRoot.GetUInt8(ImGearEXIFTagIDs.FileSource) : null;
                return value != null ? (ImGearEXIFFileSource?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FileSource, (byte?)value); } }
        }

        /// <summary>
        /// Byte-backed like FileSource, so a value set here is written with the byte? cast rather
        /// than ushort?.
        /// </summary>
        public ImGearEXIFSceneType? SceneType
        {
            get
            {
                byte? value = EXIFRoot != null ? EXIFRoot.GetUInt8(ImGearEXIFTagIDs.SceneType) : null;
                return value != null ? (ImGearEXIFSceneType?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SceneType, (byte?)value); } }
        }

        /// <summary>
        /// Raw bytes from the EXIF child tree; any layout inside them is left to the caller to
        /// interpret.
        /// </summary>
        public byte[] CFAPattern
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt8Array(ImGearEXIFTagIDs.CFAPattern) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.CFAPattern, value); } }
        }

        public ushort[] SubjectArea
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt16Array(ImGearEXIFTagIDs.SubjectArea) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubjectArea, value); } }
        }

        /// <summary>
        /// UInt16-to-enum pattern; absent child or tag gives null.
        /// </summary>
        public ImGearEXIFCustomRendered? CustomRendered
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.CustomRendered) : null;
                return value != null ? (ImGearEXIFCustomRendered?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.CustomRendered, (ushort?)value); } }
        }

        public ImGearEXIFExposureMode? ExposureMode
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.ExposureMode) : null;
                return value != null ? (ImGearEXIFExposureMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExposureMode, (ushort?)value); } }
        }

        public ImGearEXIFWhiteBalanceMode? WhiteBalance
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.WhiteBalance) : null;
                return value != null ? (ImGearEXIFWhiteBalanceMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.WhiteBalance, (ushort?)value); } }
        }

        /// <summary>
        /// Unsigned rational; null is returned for a missing tag rather than a ratio of zero.
        /// </summary>
        public ImGearRationalUInt? DigitalZoomRatio
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetRationalUInt(ImGearEXIFTagIDs.DigitalZoomRatio) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.DigitalZoomRatio, value); } }
        }

        /// <summary>
        /// Raw ushort with no conversion to or from FocalLength, which is stored separately as a
        /// rational.
        /// </summary>
        public ushort? FocalLengthIn35mmFilm
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.FocalLengthIn35mmFilm) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FocalLengthIn35mmFilm, value); } }
        }

        /// <summary>
        /// Returned as a raw ushort rather than an enum, unlike the neighbouring mode properties.
        /// </summary>
        public ushort? SceneCaptureType
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.SceneCaptureType) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SceneCaptureType, value); } }
        }

        public ImGearEXIFGainControl? GainControl
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.GainControl) : null;
                return value != null ? (ImGearEXIFGainControl?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.GainControl, (ushort?)value); } }
        }

        public ImGearEXIFContrastMode? Contrast
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.Contrast) : null;
                return value != null ? (ImGearEXIFContrastMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.Contrast, (ushort?)value); } }
        }

        public ImGearEXIFSaturationMode? Saturation
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.Saturation) : null;
                return value != null ? (ImGearEXIFSaturationMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.Saturation, (ushort?)value); } }
        }

        /// <summary>
        /// UInt16 cast to the sharpness enum; setter stores the enum's number.
        /// </summary>
        public ImGearEXIFSharpnessMode? Sharpness
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.Sharpness) : null;
                return value != null ? (ImGearEXIFSharpnessMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.Sharpness, (ushort?)value); } }
        }

        /// <summary>
        /// Raw bytes in the EXIF child tree, passed through without parsing.
        /// </summary>
        public byte[] DeviceSettingDescription
        {
            get { return EXIFRoot != null ? EXIFRoot.GetUInt8Array(ImGearEXIFTagIDs.DeviceSettingDescription) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.DeviceSettingDescription, value); } }
        }

        public ImGearEXIFSubjectDistanceRange? SubjectDistanceRange
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.GetUInt16(ImGearEXIFTagIDs.SubjectDistanceRange) : null;
                return value != null ? (ImGearEXIFSubjectDistanceRange?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubjectDistanceRange, (ushort?)value); } }
        }
        #endregion

        #region GPS Info

        /// <summary>
        /// GPS data is a direct child of Root, not of the EXIF child tree, so reading it never
        /// depends on EXIFRoot.
        /// </summary>
        public ImGearEXIFGPSMetadata GPS
        {
            get
            {
                // The int constant is cast to the GPS tag enum so the typed GetTree overload finds
                // the child with ID 1101.
                ImGearMetadataTree tree = Root.Children.GetTree((ImGearEXIFGPSTagIDs)GPSRootId);
                if (tree != null)
                {
                    // The wrapper is created lazily and cached in ExtraData. Repeated reads
                    // therefore return the same ImGearEXIFGPSMetadata instance as long as
                    // ExtraData is not replaced, and any other object stored there is overwritten.
                    if (tree.ExtraData == null || (!(tree.ExtraData is ImGearEXIFGPSMetadata)))
                        tree.ExtraData = new ImGearEXIFGPSMetadata(tree);
                    return tree.ExtraData as ImGearEXIFGPSMetadata;
                }
                return null;
            }
            set
            {
                // The existing GPS child is removed first, so assigning replaces it rather than
                // adding a second GPS child; assigning null just removes it.
                Root.Children.Remove(GPSRootId);
                if (value != null)
                    Root.Children.AddOrdered(value.MetadataTree);
            }
        }

        #endregion

        #region Interoperability

        /// <summary>
        /// Has effect only when the metadata is obtained directly from EXIF compliant
        /// file format like ImGearFormats.JPEG or ImGearFormats.TIFF (not ImGearFormats.EXIF).
        /// </summary>
        public ImGearEXIFInteropMetadata Interoperability
        {
            get
            {
                // With no EXIF child there can be no Interoperability child under it, so the
                // getter returns early instead of looking further.
                if (EXIFRoot == null) return null;
                ImGearMetadataTree tree = EXIFRoot.Children.GetTree((ImGearEXIFInterOpTagIDs)InteropRootId);
                if (tree != null)
                {
                    // Same lazy wrapper caching as GPS, keyed on the Interoperability child tree's
                    // ExtraData.
                    if (tree.ExtraData == null || (!(tree.ExtraData is ImGearEXIFInteropMetadata)))
                        tree.ExtraData = new ImGearEXIFInteropMetadata(tree);
                    return tree.ExtraData as ImGearEXIFInteropMetadata;
                }
                return null;
            }
            set
            {
                // Removal is attempted only when the EXIF child exists; setting null on metadata
                // without one changes nothing.
                if (EXIFRoot != null)
                    EXIFRoot.Children.Remove(InteropRootId);
                if (value != null)
                {
                    // The EXIF child must exist before the Interoperability tree can be attached
                    // under it, so it is created here; without this call the next line would
                    // dereference a null EXIFRoot.
                    AddEXIFRootIfNecessary();
                    EXIFRoot.Children.AddOrdered(value.MetadataTree);
                }
            }
        }

        #endregion

        #region Internal

        /// <summary>
        /// Wraps an existing tree, such as one produced while decoding a file, instead of building
        /// an empty one as the public constructor does.
        /// </summary>
        internal ImGearEXIFMetadata(ImGearMetadataTree root) : base(root) { }

        /// <summary>
        /// Looked up on every access rather than cached, so it reflects children added or removed
        /// on Root.Children by any other code.
        /// </summary>
        private ImGearMetadataTree EXIFRoot
        {
            // The constant is cast to ImGearEXIFTagIDs for GetTree, while Remove calls elsewhere
            // take the plain int ID.
            get { return Root.Children.GetTree((ImGearEXIFTagIDs)ExifRootId); }
        }

        /// <summary>
        /// Can be called before every write: it adds an empty ExifPrivate child with ExifRootId
        /// only when EXIFRoot finds none, so repeated calls never add a second child.
        /// </summary>
        private void AddEXIFRootIfNecessary()
        {
            // Uses Add rather than the AddOrdered used for the GPS and Interoperability trees.
            if (EXIFRoot == null)
                Root.Children.Add(new ImGearMetadataTree(ImGearMetadataFormats.ExifPrivate, ExifRootId));
        }

        #endregion
    }
}
