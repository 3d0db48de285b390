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
        /// Ids of the child trees that hold the private EXIF, GPS and interoperability sections.
        /// Lookups and creation in this class depend on these values matching.
        /// </summary>
        private const int ExifRootId = 1100;
        private const int GPSRootId = 1101;
        private const int InteropRootId = 1102;

        /// <summary>
        /// Creates an empty ImGearEXIFMetadata object.
        /// </summary>
        public ImGearEXIFMetadata() : base(new ImGearMetadataTree(ImGearMetadataFormats.ExifMain, Convert.ToInt32(ImGearMetadataFormats.ExifMain)))
        {
        }

        #region Information About The Image

        public uint? ImageWidth
        {
            // Main-section properties read and write the main root directly. For value types,
            // Value<T> gives a nullable result, which is null when the tag is absent.
            get { return Root.Value<uint>(ImGearTIFTagIDs.ImageWidth); }
            // Writes are tagged ExifMain, so these values stay in the main tree and never create
            // the private section.
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.ImageWidth, value); }
        }

        public uint? ImageLength
        {
            get { return Root.Value<uint>(ImGearTIFTagIDs.ImageLength); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.ImageLength, value); }
        }

        public UInt16[] BitsPerSample
        {
            get { return Root.Value<UInt16[]>(ImGearTIFTagIDs.BitsPerSample); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.BitsPerSample, value); }
        }

        public TIF.ImGearTIFFCompression? Compression
        {
            get
            {
                // The value is stored as a ushort and cast to the enum without a range check. A
                // null result stays null.
                UInt16? value = Root.Value<UInt16>(ImGearTIFTagIDs.Compression);
                return value != null ? (TIF.ImGearTIFFCompression?)value.Value : null;
            }
            set
            {
                // The enum is converted to ushort? so a null value is passed through as null
                // rather than as zero.
                Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.Compression, (ushort?)value);
            }
        }

        public TIF.ImGearTIFFPhotoInterpretation? PhotometricInterpretation
        {
            get
            {
                UInt16? value = Root.Value<UInt16>(ImGearTIFTagIDs.PhotometricInterpretation);
                return value != null ? (TIF.ImGearTIFFPhotoInterpretation?)value.Value : null;
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.PhotometricInterpretation, (ushort?)value);
            }
        }

        public String ImageDescription
        {
            get { return Root.Value<String>(ImGearTIFTagIDs.ImageDescription); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.ImageDescription, value); }
        }

        public String Make
        {
            get { return Root.Value<String>(ImGearTIFTagIDs.Make); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.Make, value); }
        }

        public String Model
        {
            get { return Root.Value<String>(ImGearTIFTagIDs.Model); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.Model, value); }
        }

        public UInt32[] StripOffsets
        {
            get { return Root.Value<UInt32[]>(ImGearTIFTagIDs.StripOffsets); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.StripOffsets, value); }
        }

        public TIF.ImGearTIFFOrientation? Orientation
        {
            get
            {
                UInt16? value = Root.Value<UInt16>(ImGearTIFTagIDs.Orientation);
                return value != null ? (TIF.ImGearTIFFOrientation?)value.Value : null;
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.Orientation, (ushort?)value);
            }
        }

        public ushort? SamplesPerPixel
        {
            get { return Root.Value<ushort>(ImGearTIFTagIDs.SamplesPerPixel); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.SamplesPerPixel, value); }
        }

        public UInt32? RowsPerStrip
        {
            get { return Root.Value<UInt32>(ImGearTIFTagIDs.RowsPerStrip); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.RowsPerStrip, value); }
        }

        public UInt32[] StripByteCounts
        {
            get { return Root.Value<UInt32[]>(ImGearTIFTagIDs.StripByteCounts); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.StripByteCounts, value); }
        }

        /// <summary>
        /// The resolution is kept as an unsigned rational, so its numerator and denominator are
        /// preserved as stored instead of being reduced to a float.
        /// </summary>
        public ImGearRationalUInt? XResolution
        {
            get
            {
                return Root.Value<ImGearRationalUInt>(ImGearTIFTagIDs.XResolution);
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.XResolution, value);
            }
        }

        public ImGearRationalUInt? YResolution
        {
            get
            {
                return Root.Value<ImGearRationalUInt>(ImGearTIFTagIDs.YResolution);
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.YResolution, value);
            }
        }

        public TIF.ImGearTIFFPlanarConfig? PlanarConfig
        {
            get
            {
                UInt16? value = Root.Value<UInt16>(ImGearTIFTagIDs.PlanarConfig);
                return value != null ? (TIF.ImGearTIFFPlanarConfig?)value.Value : null;
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.PlanarConfig, (ushort?)value);
            }
        }

        public TIF.ImGearTIFFResolutionUnit? ResolutionUnit
        {
            get
            {
                UInt16? value = Root.Value<UInt16>(ImGearTIFTagIDs.ResolutionUnit);
                return value != null ? (TIF.ImGearTIFFResolutionUnit?)value.Value : null;
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.ResolutionUnit, (ushort?)value);
            }
        }

        public ushort[] TransferFunction
        {
            get { return Root.Value<ushort[]>(ImGearTIFTagIDs.TransferFunction); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.TransferFunction, value); }
        }

        public String Software
        {
            get { return Root.Value<string>(ImGearTIFTagIDs.Software); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.Software, value); }
        }

        public String DateTime
        {
            get { return Root.Value<String>(ImGearTIFTagIDs.DateTime); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.DateTime, value); }
        }

        public String Artist
        {
            get { return Root.Value<String>(ImGearTIFTagIDs.Artist); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.Artist, value); }
        }

        /// <summary>
        /// This is an array of rationals, and its length is whatever was stored. No count is
        /// enforced here.
        /// </summary>
        public ImGearRationalUInt[] WhitePoint
        {
            get { return Root.Value<ImGearRationalUInt[]>(ImGearTIFTagIDs.WhitePoint); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.WhitePoint, value); }
        }

        public ImGearRationalUInt[] PrimaryChromaticities
        {
            get { return Root.Value<ImGearRationalUInt[]>(ImGearTIFTagIDs.PrimaryChromaticities); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.PrimaryChromaticities, value); }
        }

        public UInt32? JPEGInterchangeFormat
        {
            get { return Root.Value<UInt32>(ImGearTIFTagIDs.JPEGInterchangeFormat); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.JPEGInterchangeFormat, value); }
        }

        public UInt32? JPEGInterchangeFormatLength
        {
            get { return Root.Value<UInt32>(ImGearTIFTagIDs.JPEGInterchangeFormatLength); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.JPEGInterchangeFormatLength, value); }
        }

        public ImGearRationalUInt[] YCbCrCoefficients
        {
            get
            {
                return Root.Value<ImGearRationalUInt[]>(ImGearTIFTagIDs.YCbCrCoefficients);
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.YCbCrCoefficients, value);
            }
        }

        /// <summary>
        /// The array is stored as given. Its length and contents are not checked.
        /// </summary>
        public ushort[] YCbCrSubSampling
        {
            get
            {
                return Root.Value<ushort[]>(ImGearTIFTagIDs.YCbCrSubSampling);
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.YCbCrSubSampling, value);
            }
        }

        public ushort? YCbCrPositioning
        {
            get
            {
                return Root.Value<ushort>(ImGearTIFTagIDs.YCbCrPositioning);
            }
            set
            {
                Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.YCbCrPositioning, value);
            }
        }

        public UInt32[] ReferenceBlackWhite
        {
            get { return Root.Value<UInt32[]>(ImGearTIFTagIDs.ReferenceBlackWhite); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.ReferenceBlackWhite, value); }
        }

        public String Copyright
        {
            get { return Root.Value<String>(ImGearTIFTagIDs.Copyright); }
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.Copyright, value); }
        }
        #endregion

        #region Overarching Metadata Properties

        /// <summary>
        /// Gets or sets the profile currently embedded in the file
        /// </summary>
        public byte[] InterColorProfile
        {
            get { return Root.Value<byte[]>(ImGearTIFTagIDs.InterColorProfile); }
            // The profile bytes are stored as given, in the main section rather than the private
            // one.
            set { Root.SetValue(ImGearMetadataFormats.ExifMain, ImGearTIFTagIDs.InterColorProfile, value); }
        }

        #endregion

        #region EXIF Version String

        /// <summary>
        /// The version is kept as raw bytes, not as a string, so no text encoding is applied on
        /// read or write.
        /// </summary>
        public byte[] ExifVersion
        {
            // Private-section getters return null when the private tree has not been created,
            // without touching the tree.
            get { return EXIFRoot != null ? EXIFRoot.Value<byte[]>(ImGearEXIFTagIDs.ExifVersion) : null; }
            // Private-section setters share one pattern. A non-null value creates the private tree
            // on demand. A null value never creates it, and is passed on to SetValue only when the
            // tree already exists.
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExifVersion, value); } }
        }

        public byte[] FlashPixVersion
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<byte[]>(ImGearEXIFTagIDs.FlashPixVersion) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FlashPixVersion, value); } }
        }

        public ImGearEXIFColorSpace? ColorSpace
        {
            get
            {
                // Enum-typed properties are stored as raw ushort values. The getter casts whatever
                // number is stored without a range check, so values outside the declared members
                // come through as undeclared enum values.
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.ColorSpace) : null;
                return value != null ? (ImGearEXIFColorSpace?)value.Value : null;
            }
            // The enum is narrowed to ushort? before storing, so a null enum is stored as null and
            // not as zero.
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ColorSpace, (ushort?)value); } }
        }

        public byte[] ComponentsConfiguration
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<byte[]>(ImGearEXIFTagIDs.ComponentsConfiguration) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ComponentsConfiguration, value); } }
        }

        public ImGearRationalUInt? CompressedBitsPerPixel
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.CompressedBitsPerPixel) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.CompressedBitsPerPixel, value); } }
        }

        public UInt32? PixelXDimension
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<UInt32>(ImGearEXIFTagIDs.PixelXDimension) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.PixelXDimension, value); } }
        }

        public UInt32? PixelYDimension
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<UInt32>(ImGearEXIFTagIDs.PixelYDimension) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.PixelYDimension, value); } }
        }

        /// <summary>
        /// The comment is kept as raw bytes. Any encoding prefix is left to the caller to
        /// interpret.
        /// </summary>
        public byte[] UserComment
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<byte[]>(ImGearEXIFTagIDs.UserComment) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.UserComment, value); } }
        }

        public string RelatedSoundFile
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<String>(ImGearEXIFTagIDs.RelatedSoundFile) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.RelatedSoundFile, value); } }
        }

        public string DateTimeOriginal
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<String>(ImGearEXIFTagIDs.DateTimeOriginal) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.DateTimeOriginal, value); } }
        }

        public string DateTimeDigitized
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<String>(ImGearEXIFTagIDs.DateTimeDigitized) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.DateTimeDigitized, value); } }
        }

        public string SubSecTime
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<string>(ImGearEXIFTagIDs.SubSecTime) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubSecTime, value); } }
        }

        public string SubSecTimeOriginal
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<string>(ImGearEXIFTagIDs.SubSecTimeOriginal) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubSecTimeOriginal, value); } }
        }

        public string SubSecTimeDigitized
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<string>(ImGearEXIFTagIDs.SubSecTimeDigitized) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubSecTimeDigitized, value); } }
        }

        public ImGearRationalUInt? ExposureTime
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.ExposureTime) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExposureTime, value); } }
        }

        public ImGearRationalUInt? FNumber
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.FNumber) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FNumber, value); } }
        }

        public ImGearEXIFExposureProgram? ExposureProgram
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.ExposureProgram) : null;
                return value != null ? (ImGearEXIFExposureProgram?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExposureProgram, (ushort?)value); } }
        }

        public string SpectralSensitivity
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<String>(ImGearEXIFTagIDs.SpectralSensitivity) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SpectralSensitivity, value); } }
        }

        /// <summary>
        /// The array is stored and returned as is. An empty array still counts as non-null and
        /// creates the private section.
        /// </summary>
        public UInt16[] ISOSpeedRatings
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<UInt16[]>(ImGearEXIFTagIDs.ISOSpeedRatings) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ISOSpeedRatings, value); } }
        }

        public byte[] OECF
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<byte[]>(ImGearEXIFTagIDs.OECF) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.OECF, value); } }
        }

        /// <summary>
        /// A signed rational is used here because the value can be negative. ApertureValue below is
        /// unsigned.
        /// </summary>
        public ImGearRationalInt? ShutterSpeedValue
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalInt>(ImGearEXIFTagIDs.ShutterSpeedValue) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ShutterSpeedValue, value); } }
        }

        public ImGearRationalUInt? ApertureValue
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.ApertureValue) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ApertureValue, value); } }
        }

        /// <summary>
        /// This is a signed rational, so negative values can be represented.
        /// </summary>
        public ImGearRationalInt? BrightnessValue
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalInt>(ImGearEXIFTagIDs.BrightnessValue) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.BrightnessValue, value); } }
        }

        /// <summary>
        /// This is a signed rational, so negative bias values keep their sign.
        /// </summary>
        public ImGearRationalInt? ExposureBiasValue
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalInt>(ImGearEXIFTagIDs.ExposureBiasValue) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExposureBiasValue, value); } }
        }

        public ImGearRationalUInt? MaxApertureValue
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.MaxApertureValue) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.MaxApertureValue, value); } }
        }

        public ImGearRationalUInt? SubjectDistance
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.SubjectDistance) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubjectDistance, value); } }
        }

        public ImGearEXIFMeteringMode? MeteringMode
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.MeteringMode) : null;
                return value != null ? (ImGearEXIFMeteringMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.MeteringMode, (ushort?)value); } }
        }

        public ImGearEXIFLightSource? LightSource
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.LightSource) : null;
                return value != null ? (ImGearEXIFLightSource?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.LightSource, (ushort?)value); } }
        }

        /// <summary>
        /// Flash is exposed as a raw ushort, so any bit fields inside it are not decoded here.
        /// </summary>
        public ushort? Flash
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.Flash) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.Flash, value); } }
        }

        public ImGearRationalUInt? FocalLength
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.FocalLength) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FocalLength, value); } }
        }

        public ImGearRationalUInt? FlashEnergy
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.FlashEnergy) : null;
            }
            // This setter calls AddEXIFRootIfNecessary even for a null value. Assigning null here
            // can therefore create an empty private section.
            set { AddEXIFRootIfNecessary(); EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FlashEnergy, value); }
        }

        public byte[] SpatialFrequencyResponse
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<byte[]>(ImGearEXIFTagIDs.SpatialFrequencyResponse) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SpatialFrequencyResponse, value); } }
        }

        public ImGearRationalUInt? FocalPlaneXResolution
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.FocalPlaneXResolution) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FocalPlaneXResolution, value); } }
        }

        public ImGearRationalUInt? FocalPlaneYResolution
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.FocalPlaneYResolution) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FocalPlaneYResolution, value); } }
        }

        public TIF.ImGearTIFFResolutionUnit? FocalPlaneResolutionUnit
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.FocalPlaneResolutionUnit) : null;
                return value != null ? (TIF.ImGearTIFFResolutionUnit?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FocalPlaneResolutionUnit, (ushort?)value); } }
        }

        public ushort[] SubjectLocation
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<ushort[]>(ImGearEXIFTagIDs.SubjectLocation) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubjectLocation, value); } }
        }

        public ImGearRationalUInt? ExposureIndex
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.ExposureIndex) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExposureIndex, value); } }
        }

        public ImGearEXIFSensingMethod? SensingMethod
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.SensingMethod) : null;
                return value != null ? (ImGearEXIFSensingMethod?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SensingMethod, (ushort?)value); } }
        }

        /// <summary>
        /// The getter reads a byte and casts it to the enum, so unlisted byte values come through
        /// unchanged.
        /// </summary>
        public ImGearEXIFFileSource? FileSource
        {
            get
            {
                // FileSource is stored as a single byte rather than a ushort. Reading it with
                // another width would not match the stored value.
                byte? value = EXIFRoot != null ? EXIFRoot.Value<byte>(ImGearEXIFTagIDs.FileSource) : null;
                return value != null ? (ImGearEXIFFileSource?)value.Value : null;
            }
            // The enum is cast to byte? to keep the stored type consistent with the getter.
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FileSource, (byte?)value); } }
        }

        public ImGearEXIFSceneType? SceneType
        {
            get
            {
                // SceneType is also stored as a byte, like FileSource.
                byte? value = EXIFRoot != null ? EXIFRoot.Value<byte>(ImGearEXIFTagIDs.SceneType) : null;
                return value != null ? (ImGearEXIFSceneType?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SceneType, (byte?)value); } }
        }

        public byte[] CFAPattern
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<byte[]>(ImGearEXIFTagIDs.CFAPattern) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.CFAPattern, value); } }
        }

        public ushort[] SubjectArea
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<ushort[]>(ImGearEXIFTagIDs.SubjectArea) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubjectArea, value); } }
        }

        public ImGearEXIFCustomRendered? CustomRendered
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.CustomRendered) : null;
                return value != null ? (ImGearEXIFCustomRendered?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.CustomRendered, (ushort?)value); } }
        }

        public ImGearEXIFExposureMode? ExposureMode
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.ExposureMode) : null;
                return value != null ? (ImGearEXIFExposureMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.ExposureMode, (ushort?)value); } }
        }

        public ImGearEXIFWhiteBalanceMode? WhiteBalance
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.WhiteBalance) : null;
                return value != null ? (ImGearEXIFWhiteBalanceMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.WhiteBalance, (ushort?)value); } }
        }

        public ImGearRationalUInt? DigitalZoomRatio
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<ImGearRationalUInt>(ImGearEXIFTagIDs.DigitalZoomRatio) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.DigitalZoomRatio, value); } }
        }

        public ushort? FocalLengthIn35mmFilm
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.FocalLengthIn35mmFilm) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.FocalLengthIn35mmFilm, value); } }
        }

        /// <summary>
        /// This one is a plain ushort rather than an enum. The stored number is returned unchanged.
        /// </summary>
        public ushort? SceneCaptureType
        {
            get
            {
                return EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.SceneCaptureType) : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SceneCaptureType, value); } }
        }

        public ImGearEXIFGainControl? GainControl
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.GainControl) : null;
                return value != null ? (ImGearEXIFGainControl?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.GainControl, (ushort?)value); } }
        }

        public ImGearEXIFContrastMode? Contrast
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.Contrast) : null;
                return value != null ? (ImGearEXIFContrastMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.Contrast, (ushort?)value); } }
        }

        public ImGearEXIFSaturationMode? Saturation
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.Saturation) : null;
                return value != null ? (ImGearEXIFSaturationMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.Saturation, (ushort?)value); } }
        }

        public ImGearEXIFSharpnessMode? Sharpness
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.Sharpness) : null;
                return value != null ? (ImGearEXIFSharpnessMode?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.Sharpness, (ushort?)value); } }
        }

        public byte[] DeviceSettingDescription
        {
            get { return EXIFRoot != null ? EXIFRoot.Value<byte[]>(ImGearEXIFTagIDs.DeviceSettingDescription) : null; }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.DeviceSettingDescription, value); } }
        }

        public ImGearEXIFSubjectDistanceRange? SubjectDistanceRange
        {
            get
            {
                UInt16? value = EXIFRoot != null ? EXIFRoot.Value<UInt16>(ImGearEXIFTagIDs.SubjectDistanceRange) : null;
                return value != null ? (ImGearEXIFSubjectDistanceRange?)value.Value : null;
            }
            set { if (value != null) AddEXIFRootIfNecessary(); if (EXIFRoot != null) { EXIFRoot.SetValue(ImGearMetadataFormats.ExifPrivate, ImGearEXIFTagIDs.SubjectDistanceRange, (ushort?)value); } }
        }
        #endregion

        #region GPS Info

        public ImGearEXIFGPSMetadata GPS
        {
            get
            {
                // The GPS section is a child tree of the main root, found by GPSRootId cast to the
                // GPS tag enum type. A missing child makes this property return null rather than
                // create an empty section.
                ImGearMetadataTree tree = Root.Children.Value<ImGearMetadataTree>((ImGearEXIFGPSTagIDs)GPSRootId);
                if (tree != null)
                {
                    // The wrapper is cached in tree.Value, so repeated reads return the same
                    // ImGearEXIFGPSMetadata instance. It is rebuilt only when the slot is empty or
                    // holds an object of another type.
                    if (tree.Value == null || (!(tree.Value is ImGearEXIFGPSMetadata)))
                        tree.Value = new ImGearEXIFGPSMetadata(tree);
                    return tree.Value as ImGearEXIFGPSMetadata;
                }
                return null;
            }
            set
            {
                // Any existing GPS child is removed before the new one is added, so the root holds
                // at most one GPS section. Assigning null therefore just deletes the section.
                Root.Children.Remove(GPSRootId);
                if (value != null)
                    Root.Children.AddOrdered(value.InternalTree);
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
                // The interoperability section hangs under the private EXIF tree, not under the
                // main root. Without that tree there is nothing to return.
                if (EXIFRoot == null) return null;
                // The lookup id is InteropRootId cast to the interoperability tag enum type, in
                // the same way the GPS lookup uses its own enum.
                ImGearMetadataTree tree = EXIFRoot.Children.Value<ImGearMetadataTree>((ImGearEXIFInterOpTagIDs)InteropRootId);
                if (tree != null)
                {
                    // The wrapper is cached in tree.Value in the same way as for GPS, so reads
                    // hand back one shared instance.
                    if (tree.Value == null || (!(tree.Value is ImGearEXIFInteropMetadata)))
                        tree.Value = new ImGearEXIFInteropMetadata(tree);
                    return tree.Value as ImGearEXIFInteropMetadata;
                }
                return null;
            }
            set
            {
                // Removal only needs to happen when the private tree exists. Assigning null never
                // creates that tree.
                if (EXIFRoot != null)
                    EXIFRoot.Children.Remove(InteropRootId);
                if (value != null)
                {
                    // The private tree must exist before the child is added. Otherwise EXIFRoot
                    // would be null on the next line.
                    AddEXIFRootIfNecessary();
                    // Because the old child was removed first, at most one interoperability
                    // section is kept.
                    EXIFRoot.Children.AddOrdered(value.InternalTree);
                }
            }
        }

        #endregion

        #region Internal

        /// <summary>
        /// Wraps an already built tree, for example one produced when a file is decoded. Nothing is
        /// added or validated here.
        /// </summary>
        internal ImGearEXIFMetadata(ImGearMetadataTree root) : base(root) { }

        private ImGearMetadataTree EXIFRoot
        {
            // The private EXIF section is looked up on each access, by ExifRootId cast to the EXIF
            // tag enum type. It is null until something creates it.
            get { return Root.Children.Value<ImGearMetadataTree>((ImGearEXIFTagIDs)ExifRootId); }
        }

        private void AddEXIFRootIfNecessary()
        {
            // The guard keeps a second private tree with the same id from being added when several
            // setters run one after another.
            if (EXIFRoot == null)
                Root.Children.Add(new ImGearMetadataTree(ImGearMetadataFormats.ExifPrivate, ExifRootId));
        }

        #endregion
    }
}
