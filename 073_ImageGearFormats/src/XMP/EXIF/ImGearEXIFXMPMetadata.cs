using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Formats.XMP;
using ImageGear.Formats.EXIF;
using ImageGear.Formats.TIF;

namespace ImageGear.Formats.XMP.EXIF
{
    /// <summary>
    /// Adobe XMP metadata with EXIF attributes.
    /// </summary>
    public class ImGearEXIFXMPMetadata : ImGearXMPFormatMetadata
    {
        /// <summary>
        /// The same URI is the name of the child tree that FromRootMetadataTree looks up and that
        /// SetRootMetadataTree requires, so this accessor and its tree stay tied to one namespace.
        /// </summary>
        internal override string NamespaceURI
        {
            get
            {
                return EXIFNamespaceURI;
            }
        }

        /// <summary>
        /// The structure helpers below fall back to the literal "exif", which matches this default.
        /// Change them together.
        /// </summary>
        internal override string DefaultNamespacePrefix
        {
            get
            {
                return EXIFDefaultNamespacePrefix;
            }
        }

        /// <summary>
        /// Binds the accessor to an existing tree node. FromRootMetadataTree uses this to attach a
        /// new accessor as that node's Metadata.
        /// </summary>
        internal ImGearEXIFXMPMetadata(ImGearMetadataTree root)
            : base(root)
        {
        }

        /// <summary>
        /// Gets the EXIF metadata from the specified root metadata tree.
        /// </summary>
        /// <param name="root">The root node of the metadata tree to look in.</param>
        /// <returns>The EXIF metadata from the root metadata tree or null if the root does not contain EXIF metadata.</returns>
        internal static ImGearEXIFXMPMetadata FromRootMetadataTree(ImGearMetadataTree root)
        {
            // The lookup is by the child tree's name, which must be the EXIF namespace URI. A
            // child stored under any other name is not found, and null is returned.
            ImGearMetadataTree exif = root.Children.GetTree(EXIFNamespaceURI);
            if (exif != null)
            {
                // A getter call can change the tree. If the child's Metadata is missing or of
                // another type, it is replaced by a new EXIF accessor, and the old Metadata object
                // is dropped.
                if (exif.Metadata == null || !(exif.Metadata is ImGearEXIFXMPMetadata))
                {
                    //
                    // Create EXIF metadata on-the-fly
                    //
                    exif.Metadata = new ImGearEXIFXMPMetadata(exif);
                }
                // The branch above guarantees the type, so this cast never yields null.
                return exif.Metadata as ImGearEXIFXMPMetadata;
            }
            // When there is no EXIF child, the result is null and nothing is added to the root.
            return null;
        }

        /// <summary>
        /// Sets the specified EXIF metadata to the root metadata tree.
        /// </summary>
        /// <param name="root">The root node of the metadata tree to set the EXIF metadata to.</param>
        /// <param name="exif">The EXIF metadata to set to the root metadata tree or null to remove EXIF metadata from the root.</param>
        internal static void SetRootMetadataTree(ImGearMetadataTree root, ImGearEXIFXMPMetadata exif)
        {
            // Keeps the invariant that FromRootMetadataTree depends on: the child must carry the
            // EXIF URI as its name, or a later lookup will not find it.
            if (exif != null && exif.GetMetadataTree().Name != EXIFNamespaceURI)
            {
                ImGearException.ThrowError(ImGearErrorCodes.LIBRARY_ERROR, "Name of the metadata tree does not match the simplified accessor.");
            }

            // Removing before adding keeps at most one EXIF child under the root. With a null
            // argument, this removal is the whole effect.
            root.Children.Remove(EXIFNamespaceURI);

            if (exif != null)
            {
                // The tree added here is the one whose name was checked above.
                root.Children.Add(exif.GetMetadataTree());
            }
        }

        /// <summary>
        /// Creates a new instance of the ImGearEXIFXMPMetadata class.
        /// </summary>
        public ImGearEXIFXMPMetadata()
        {
        }

        /// <summary>
        /// Gets a structure of nodes associated with the name
        /// and returns it as ImGearXMPFlash object.
        /// If there is no such node, returns null.
        /// If no namespace prefix is assigned to the EXIF namespace URI, the "exif" prefix is used.
        /// </summary>
        internal ImGearXMPFlash GetFlash(string name)
        {
            // The parent name is whatever prefix the document currently maps to the EXIF URI, so
            // lookups follow the document's own prefix.
            string NativeFlashName = NamespacePrefix(EXIFNamespaceURI);

            // This is the same text as EXIFNamespaceURI, because the flash fields live in the EXIF
            // namespace itself.
            string FlashNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string FlashDefaultNamespacePrefix = this.NamespacePrefix(FlashNamespaceURI);
            // For example, if the document maps "ex" to the EXIF URI, the fields are read with
            // "ex". With no mapping, "exif" is used.
            if (FlashDefaultNamespacePrefix == null)
                FlashDefaultNamespacePrefix = "exif";
            NameAndValue[] Flash = ValuesArray(NativeFlashName, name, FlashDefaultNamespacePrefix);
            // A null array from ValuesArray becomes a null result, not an empty ImGearXMPFlash.
            if (Flash != null)
                return new ImGearXMPFlash(Flash);
            else
                return null;
        }

        /// <summary>
        /// Sets a structure of nodes associated with the name.
        /// If the value is null, the node is deleted.
        /// If no namespace prefix is assigned to the EXIF namespace URI, the "exif" prefix is used.
        /// </summary>
        internal void SetFlash(string name, ImGearXMPFlash value)
        {
            // GetXMP returns null when no field is set, so an all-empty structure takes the same
            // path as a null value.
            NameAndValue[] Flash = value == null ? null : value.GetXMP();
            string ParentName = NamespacePrefix(EXIFNamespaceURI);

            string FlashNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string FlashDefaultNamespacePrefix = this.NamespacePrefix(FlashNamespaceURI);
            if (FlashDefaultNamespacePrefix == null)
                FlashDefaultNamespacePrefix = "exif";

            // The URI is repeated as a literal. It must equal EXIFNamespaceURI, or writes would go
            // to a different namespace than GetFlash reads.
            this.Value(ParentName, name, FlashDefaultNamespacePrefix, "http://ns.adobe.com/exif/1.0/", Flash);
        }

        /// <summary>
        /// Gets a structure of nodes associated with the name
        /// and returns it as ImGearXMPCFAPattern object.
        /// If there is no such node, returns null.
        /// If no namespace prefix is assigned to the EXIF namespace URI, the "exif" prefix is used.
        /// </summary>
        internal ImGearXMPCFAPattern GetCFAPattern(string name)
        {
            // Uses the same prefix rule as GetFlash: the parent is the prefix mapped to the EXIF
            // URI, and the fields use that prefix or "exif".
            string NativeCFAPatternName = NamespacePrefix(EXIFNamespaceURI);

            string CFAPatternNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string CFAPatternDefaultNamespacePrefix = this.NamespacePrefix(CFAPatternNamespaceURI);
            if (CFAPatternDefaultNamespacePrefix == null)
                CFAPatternDefaultNamespacePrefix = "exif";
            NameAndValue[] CFAPattern = ValuesArray(NativeCFAPatternName, name, CFAPatternDefaultNamespacePrefix);
            // A missing node gives null, not an empty pattern.
            if (CFAPattern != null)
                return new ImGearXMPCFAPattern(CFAPattern);
            else
                return null;
        }

        /// <summary>
        /// Sets a structure of nodes associated with the name.
        /// If the value is null, the node is deleted.
        /// If no namespace prefix is assigned to the EXIF namespace URI, the "exif" prefix is used.
        /// </summary>
        internal void SetCFAPattern(string name, ImGearXMPCFAPattern value)
        {
            // A pattern whose GetXMP yields null is handed on exactly like a null value.
            NameAndValue[] CFAPattern = value == null ? null : value.GetXMP();
            string ParentName = NamespacePrefix(EXIFNamespaceURI);

            string CFAPatternNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string CFAPatternDefaultNamespacePrefix = this.NamespacePrefix(CFAPatternNamespaceURI);
            if (CFAPatternDefaultNamespacePrefix == null)
                CFAPatternDefaultNamespacePrefix = "exif";

            // This literal must stay equal to EXIFNamespaceURI so that reads and writes agree.
            this.Value(ParentName, name, CFAPatternDefaultNamespacePrefix, "http://ns.adobe.com/exif/1.0/", CFAPattern);
        }

        /// <summary>
        /// Gets a structure of nodes associated with the name
        /// and returns it as ImGearXMPDeviceSettings object.
        /// If there is no such node, returns null.
        /// If no namespace prefix is assigned to the EXIF namespace URI, the "exif" prefix is used.
        /// </summary>
        internal ImGearXMPDeviceSettings GetDeviceSettings(string name)
        {
            // Uses the same prefix rule as GetFlash and GetCFAPattern.
            string NativeDeviceSettingsName = NamespacePrefix(EXIFNamespaceURI);

            string DeviceSettingsNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string DeviceSettingsDefaultNamespacePrefix = this.NamespacePrefix(DeviceSettingsNamespaceURI);
            if (DeviceSettingsDefaultNamespacePrefix == null)
                DeviceSettingsDefaultNamespacePrefix = "exif";
            NameAndValue[] DeviceSettings = ValuesArray(NativeDeviceSettingsName, name, DeviceSettingsDefaultNamespacePrefix);
            // A missing node gives null, not an empty settings object.
            if (DeviceSettings != null)
                return new ImGearXMPDeviceSettings(DeviceSettings);
            else
                return null;
        }

        /// <summary>
        /// Sets a structure of nodes associated with the name.
        /// If the value is null, the node is deleted.
        /// If no namespace prefix is assigned to the EXIF namespace URI, the "exif" prefix is used.
        /// </summary>
        internal void SetDeviceSettings(string name, ImGearXMPDeviceSettings value)
        {
            // Settings with no fields set produce null and take the null-value path.
            NameAndValue[] DeviceSettings = value == null ? null : value.GetXMP();
            string ParentName = NamespacePrefix(EXIFNamespaceURI);

            string DeviceSettingsNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string DeviceSettingsDefaultNamespacePrefix = this.NamespacePrefix(DeviceSettingsNamespaceURI);
            if (DeviceSettingsDefaultNamespacePrefix == null)
                DeviceSettingsDefaultNamespacePrefix = "exif";

            // This literal must stay equal to EXIFNamespaceURI so that reads and writes agree.
            this.Value(ParentName, name, DeviceSettingsDefaultNamespacePrefix, "http://ns.adobe.com/exif/1.0/", DeviceSettings);
        }

        /// <summary>
        /// Gets a structure of nodes associated with the name
        /// and returns it as ImGearXMPOECFSFR object.
        /// If there is no such node, returns null.
        /// If no namespace prefix is assigned to the EXIF namespace URI, the "exif" prefix is used.
        /// </summary>
        internal ImGearXMPOECFSFR GetOECFSFR(string name)
        {
            // Serves both OECF and SpatialFrequencyResponse. Only the name argument selects which
            // one is read.
            string NativeOECFName = NamespacePrefix(EXIFNamespaceURI);

            string OECFNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string OECFDefaultNamespacePrefix = this.NamespacePrefix(OECFNamespaceURI);
            if (OECFDefaultNamespacePrefix == null)
                OECFDefaultNamespacePrefix = "exif";
            NameAndValue[] OECF = ValuesArray(NativeOECFName, name, OECFDefaultNamespacePrefix);
            // A missing node gives null, not an empty ImGearXMPOECFSFR.
            if (OECF != null)
                return new ImGearXMPOECFSFR(OECF);
            else
                return null;
        }

        /// <summary>
        /// Sets a structure of nodes associated with the name.
        /// If the value is null, the node is deleted.
        /// If no namespace prefix is assigned to the EXIF namespace URI, the "exif" prefix is used.
        /// </summary>
        internal void SetOECFSFR(string name, ImGearXMPOECFSFR value)
        {
            // A structure with no fields set produces null and takes the null-value path.
            NameAndValue[] OECF = value == null ? null : value.GetXMP();
            string ParentName = NamespacePrefix(EXIFNamespaceURI);

            string OECFNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string OECFDefaultNamespacePrefix = this.NamespacePrefix(OECFNamespaceURI);
            if (OECFDefaultNamespacePrefix == null)
                OECFDefaultNamespacePrefix = "exif";

            // This literal must stay equal to EXIFNamespaceURI so that reads and writes agree.
            this.Value(ParentName, name, OECFDefaultNamespacePrefix, "http://ns.adobe.com/exif/1.0/", OECF);
        }

        //
        //--- Accessors to EXIF metadata items
        //
        /// <summary>
        /// The value of this property has no encoding.
        /// </summary>
        public ImGearXMPString ExifVersion
        {
            get
            {
                // The text passed here is the XMP property name. Getter and setter must use
                // identical text, or they address different properties.
                return StringValue("ExifVersion");
            }
            set
            {
                Value("ExifVersion", value);
            }
        }
        /// <summary>
        /// The value of this property has no encoding.
        /// </summary>
        public ImGearXMPString FlashpixVersion
        {
            get
            {
                return StringValue("FlashpixVersion");
            }
            set
            {
                Value("FlashpixVersion", value);
            }
        }
        /// <summary>
        /// Enum accessors give the enum type to both calls. Getter and setter must name the same
        /// type.
        /// </summary>
        public ImGearXMPEnum<ImGearEXIFColorSpace> ColorSpace
        {
            get
            {
                return EnumValue<ImGearEXIFColorSpace>("ColorSpace");
            }
            set
            {
                Value<ImGearEXIFColorSpace>("ColorSpace", value);
            }
        }
        /// <summary>
        /// ComponentsConfiguration, ISOSpeedRatings, SubjectArea and SubjectLocation are ordered
        /// integer sequences, not single integers.
        /// </summary>
        public ImGearXMPSeq<ImGearXMPInteger> ComponentsConfiguration
        {
            get
            {
                return IntegerSeqValue("ComponentsConfiguration");
            }
            set
            {
                Value("ComponentsConfiguration", value);
            }
        }
        public ImGearXMPRational CompressedBitsPerPixel
        {
            get
            {
                return RationalValue("CompressedBitsPerPixel");
            }
            set
            {
                Value("CompressedBitsPerPixel", value);
            }
        }
        public ImGearXMPInteger PixelXDimension
        {
            get
            {
                return IntegerValue("PixelXDimension");
            }
            set
            {
                Value("PixelXDimension", value);
            }
        }
        public ImGearXMPInteger PixelYDimension
        {
            get
            {
                return IntegerValue("PixelYDimension");
            }
            set
            {
                Value("PixelYDimension", value);
            }
        }
        /// <summary>
        /// UserComment holds one text per language, unlike the plain string properties.
        /// </summary>
        public ImGearXMPLangAlt UserComment
        {
            get
            {
                return LangAltValue("UserComment");
            }
            set
            {
                Value("UserComment", value);
            }
        }
        public ImGearXMPString RelatedSoundFile
        {
            get
            {
                return StringValue("RelatedSoundFile");
            }
            set
            {
                Value("RelatedSoundFile", value);
            }
        }
        public ImGearXMPDate DateTimeOriginal
        {
            get
            {
                return DateValue("DateTimeOriginal");
            }
            set
            {
                Value("DateTimeOriginal", value);
            }
        }
        public ImGearXMPDate DateTimeDigitized
        {
            get
            {
                return DateValue("DateTimeDigitized");
            }
            set
            {
                Value("DateTimeDigitized", value);
            }
        }
        public ImGearXMPRational ExposureTime
        {
            get
            {
                return RationalValue("ExposureTime");
            }
            set
            {
                Value("ExposureTime", value);
            }
        }
        public ImGearXMPRational FNumber
        {
            get
            {
                return RationalValue("FNumber");
            }
            set
            {
                Value("FNumber", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFExposureProgram> ExposureProgram
        {
            get
            {
                return EnumValue<ImGearEXIFExposureProgram>("ExposureProgram");
            }
            set
            {
                Value<ImGearEXIFExposureProgram>("ExposureProgram", value);
            }
        }
        public ImGearXMPString SpectralSensitivity
        {
            get
            {
                return StringValue("SpectralSensitivity");
            }
            set
            {
                Value("SpectralSensitivity", value);
            }
        }
        public ImGearXMPSeq<ImGearXMPInteger> ISOSpeedRatings
        {
            get
            {
                return IntegerSeqValue("ISOSpeedRatings");
            }
            set
            {
                Value("ISOSpeedRatings", value);
            }
        }
        /// <summary>
        /// OECF and SpatialFrequencyResponse share the ImGearXMPOECFSFR structure and differ only
        /// in property name.
        /// </summary>
        public ImGearXMPOECFSFR OECF
        {
            get
            {
                return this.GetOECFSFR("OECF");
            }
            set
            {
                this.SetOECFSFR("OECF", value);
            }
        }
        public ImGearXMPRational ShutterSpeedValue
        {
            get
            {
                return RationalValue("ShutterSpeedValue");
            }
            set
            {
                Value("ShutterSpeedValue", value);
            }
        }
        public ImGearXMPRational ApertureValue
        {
            get
            {
                return RationalValue("ApertureValue");
            }
            set
            {
                Value("ApertureValue", value);
            }
        }
        public ImGearXMPRational BrightnessValue
        {
            get
            {
                return RationalValue("BrightnessValue");
            }
            set
            {
                Value("BrightnessValue", value);
            }
        }
        public ImGearXMPRational ExposureBiasValue
        {
            get
            {
                return RationalValue("ExposureBiasValue");
            }
            set
            {
                Value("ExposureBiasValue", value);
            }
        }
        public ImGearXMPRational MaxApertureValue
        {
            get
            {
                return RationalValue("MaxApertureValue");
            }
            set
            {
                Value("MaxApertureValue", value);
            }
        }
        public ImGearXMPRational SubjectDistance
        {
            get
            {
                return RationalValue("SubjectDistance");
            }
            set
            {
                Value("SubjectDistance", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFMeteringMode> MeteringMode
        {
            get
            {
                return EnumValue<ImGearEXIFMeteringMode>("MeteringMode");
            }
            set
            {
                Value<ImGearEXIFMeteringMode>("MeteringMode", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFLightSource> LightSource
        {
            get
            {
                return EnumValue<ImGearEXIFLightSource>("LightSource");
            }
            set
            {
                Value<ImGearEXIFLightSource>("LightSource", value);
            }
        }
        /// <summary>
        /// Flash is a structure of named fields, so it goes through GetFlash and SetFlash instead
        /// of a scalar helper.
        /// </summary>
        public ImGearXMPFlash Flash
        {
            get
            {
                return this.GetFlash("Flash");
            }
            set
            {
                this.SetFlash("Flash", value);
            }
        }
        public ImGearXMPRational FocalLength
        {
            get
            {
                return RationalValue("FocalLength");
            }
            set
            {
                Value("FocalLength", value);
            }
        }
        public ImGearXMPSeq<ImGearXMPInteger> SubjectArea
        {
            get
            {
                return IntegerSeqValue("SubjectArea");
            }
            set
            {
                Value("SubjectArea", value);
            }
        }
        public ImGearXMPRational FlashEnergy
        {
            get
            {
                return RationalValue("FlashEnergy");
            }
            set
            {
                Value("FlashEnergy", value);
            }
        }
        public ImGearXMPOECFSFR SpatialFrequencyResponse
        {
            get
            {
                return this.GetOECFSFR("SpatialFrequencyResponse");
            }
            set
            {
                this.SetOECFSFR("SpatialFrequencyResponse", value);
            }
        }
        public ImGearXMPRational FocalPlaneXResolution
        {
            get
            {
                return RationalValue("FocalPlaneXResolution");
            }
            set
            {
                Value("FocalPlaneXResolution", value);
            }
        }
        public ImGearXMPRational FocalPlaneYResolution
        {
            get
            {
                return RationalValue("FocalPlaneYResolution");
            }
            set
            {
                Value("FocalPlaneYResolution", value);
            }
        }
        /// <summary>
        /// This property reuses the TIFF resolution unit enum rather than an EXIF one.
        /// </summary>
        public ImGearXMPEnum<ImGearTIFFResolutionUnit> FocalPlaneResolutionUnit
        {
            get
            {
                return EnumValue<ImGearTIFFResolutionUnit>("FocalPlaneResolutionUnit");
            }
            set
            {
                Value<ImGearTIFFResolutionUnit>("FocalPlaneResolutionUnit", value);
            }
        }
        public ImGearXMPSeq<ImGearXMPInteger> SubjectLocation
        {
            get
            {
                return IntegerSeqValue("SubjectLocation");
            }
            set
            {
                Value("SubjectLocation", value);
            }
        }
        public ImGearXMPRational ExposureIndex
        {
            get
            {
                return RationalValue("ExposureIndex");
            }
            set
            {
                Value("ExposureIndex", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSensingMethod> SensingMethod
        {
            get
            {
                return EnumValue<ImGearEXIFSensingMethod>("SensingMethod");
            }
            set
            {
                Value<ImGearEXIFSensingMethod>("SensingMethod", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFFileSource> FileSource
        {
            get
            {
                return EnumValue<ImGearEXIFFileSource>("FileSource");
            }
            set
            {
                Value<ImGearEXIFFileSource>("FileSource", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSceneType> SceneType
        {
            get
            {
                return EnumValue<ImGearEXIFSceneType>("SceneType");
            }
            set
            {
                Value<ImGearEXIFSceneType>("SceneType", value);
            }
        }
        /// <summary>
        /// CFAPattern is a structure, so it goes through GetCFAPattern and SetCFAPattern.
        /// </summary>
        public ImGearXMPCFAPattern CFAPattern
        {
            get
            {
                return this.GetCFAPattern("CFAPattern");
            }
            set
            {
                this.SetCFAPattern("CFAPattern", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFCustomRendered> CustomRendered
        {
            get
            {
                return EnumValue<ImGearEXIFCustomRendered>("CustomRendered");
            }
            set
            {
                Value<ImGearEXIFCustomRendered>("CustomRendered", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFExposureMode> ExposureMode
        {
            get
            {
                return EnumValue<ImGearEXIFExposureMode>("ExposureMode");
            }
            set
            {
                Value<ImGearEXIFExposureMode>("ExposureMode", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFWhiteBalanceMode> WhiteBalance
        {
            get
            {
                return EnumValue<ImGearEXIFWhiteBalanceMode>("WhiteBalance");
            }
            set
            {
                Value<ImGearEXIFWhiteBalanceMode>("WhiteBalance", value);
            }
        }
        public ImGearXMPRational DigitalZoomRatio
        {
            get
            {
                return RationalValue("DigitalZoomRatio");
            }
            set
            {
                Value("DigitalZoomRatio", value);
            }
        }
        public ImGearXMPInteger FocalLengthIn35mmFilm
        {
            get
            {
                return IntegerValue("FocalLengthIn35mmFilm");
            }
            set
            {
                Value("FocalLengthIn35mmFilm", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSceneCaptureType> SceneCaptureType
        {
            get
            {
                return EnumValue<ImGearEXIFSceneCaptureType>("SceneCaptureType");
            }
            set
            {
                Value<ImGearEXIFSceneCaptureType>("SceneCaptureType", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFGainControl> GainControl
        {
            get
            {
                return EnumValue<ImGearEXIFGainControl>("GainControl");
            }
            set
            {
                Value<ImGearEXIFGainControl>("GainControl", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFContrastMode> Contrast
        {
            get
            {
                return EnumValue<ImGearEXIFContrastMode>("Contrast");
            }
            set
            {
                Value<ImGearEXIFContrastMode>("Contrast", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSaturationMode> Saturation
        {
            get
            {
                return EnumValue<ImGearEXIFSaturationMode>("Saturation");
            }
            set
            {
                Value<ImGearEXIFSaturationMode>("Saturation", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSharpnessMode> Sharpness
        {
            get
            {
                return EnumValue<ImGearEXIFSharpnessMode>("Sharpness");
            }
            set
            {
                Value<ImGearEXIFSharpnessMode>("Sharpness", value);
            }
        }
        /// <summary>
        /// DeviceSettingDescription is a structure, so it goes through GetDeviceSettings and
        /// SetDeviceSettings.
        /// </summary>
        public ImGearXMPDeviceSettings DeviceSettingDescription
        {
            get
            {
                return this.GetDeviceSettings("DeviceSettingDescription");
            }
            set
            {
                this.SetDeviceSettings("DeviceSettingDescription", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSubjectDistanceRange> SubjectDistanceRange
        {
            get
            {
                return EnumValue<ImGearEXIFSubjectDistanceRange>("SubjectDistanceRange");
            }
            set
            {
                Value<ImGearEXIFSubjectDistanceRange>("SubjectDistanceRange", value);
            }
        }
        public ImGearXMPString ImageUniqueID
        {
            get
            {
                return StringValue("ImageUniqueID");
            }
            set
            {
                Value("ImageUniqueID", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS version ID.
        /// </summary>
        public ImGearXMPString GPSVersionID
        {
            get
            {
                return StringValue("GPSVersionID");
            }
            set
            {
                Value("GPSVersionID", value);
            }
        }
        /// <summary>
        /// Gets or sets the latitude where the image was taken.
        /// The value is specified using a comma and a direction value, either N for north or S for south.
        /// For example: 37,46.55N.
        /// </summary>
        public ImGearXMPString GPSLatitude
        {
            // Held as a single string. The degree, minute and direction parts shown in the summary
            // are not split into separate fields.
            get
            {
                return StringValue("GPSLatitude");
            }
            set
            {
                Value("GPSLatitude", value);
            }
        }
        /// <summary>
        /// Gets or sets the longitude where the image was taken.
        /// The value is specified using a comma and a direction value, either E for east or W for west.
        /// For example: 144,31.93E.
        /// </summary>
        public ImGearXMPString GPSLongitude
        {
            get
            {
                return StringValue("GPSLongitude");
            }
            set
            {
                Value("GPSLongitude", value);
            }
        }
        /// <summary>
        /// Gets or sets the altitude reference.
        /// </summary>
        public ImGearXMPEnum<ImGearEXIFGPSAltitudeReference> GPSAltitudeRef
        {
            get
            {
                return EnumValue<ImGearEXIFGPSAltitudeReference>("GPSAltitudeRef");
            }
            set
            {
                Value<ImGearEXIFGPSAltitudeReference>("GPSAltitudeRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the altitude in meters.
        /// </summary>
        public ImGearXMPRational GPSAltitude
        {
            // Whether the altitude lies above or below the reference is held separately, in
            // GPSAltitudeRef.
            get
            {
                return RationalValue("GPSAltitude");
            }
            set
            {
                Value("GPSAltitude", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS time stamp.
        /// </summary>
        public ImGearXMPDate GPSTimeStamp
        {
            get
            {
                return DateValue("GPSTimeStamp");
            }
            set
            {
                Value("GPSTimeStamp", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS satellites.
        /// </summary>
        public ImGearXMPString GPSSatellites
        {
            get
            {
                return StringValue("GPSSatellites");
            }
            set
            {
                Value("GPSSatellites", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS status.
        /// </summary>
        public ImGearXMPString GPSStatus
        {
            get
            {
                return StringValue("GPSStatus");
            }
            set
            {
                Value("GPSStatus", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS measure mode.
        /// </summary>
        public ImGearXMPString GPSMeasureMode
        {
            get
            {
                return StringValue("GPSMeasureMode");
            }
            set
            {
                Value("GPSMeasureMode", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS DOP.
        /// </summary>
        public ImGearXMPRational GPSDOP
        {
            get
            {
                return RationalValue("GPSDOP");
            }
            set
            {
                Value("GPSDOP", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS speed reference.
        /// </summary>
        public ImGearXMPString GPSSpeedRef
        {
            get
            {
                return StringValue("GPSSpeedRef");
            }
            set
            {
                Value("GPSSpeedRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS speed.
        /// </summary>
        public ImGearXMPRational GPSSpeed
        {
            get
            {
                return RationalValue("GPSSpeed");
            }
            set
            {
                Value("GPSSpeed", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS track reference.
        /// </summary>
        public ImGearXMPString GPSTrackRef
        {
            get
            {
                return StringValue("GPSTrackRef");
            }
            set
            {
                Value("GPSTrackRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS track.
        /// </summary>
        public ImGearXMPRational GPSTrack
        {
            get
            {
                return RationalValue("GPSTrack");
            }
            set
            {
                Value("GPSTrack", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS Image Direction reference.
        /// </summary>
        public ImGearXMPEnum<ImGearEXIFGPSDirectionReference> GPSImgDirectionRef
        {
            // Only this reference is typed as an enum. GPSSpeedRef, GPSTrackRef, GPSDestBearingRef
            // and GPSDestDistanceRef are plain strings.
            get
            {
                return EnumValue<ImGearEXIFGPSDirectionReference>("GPSImgDirectionRef");
            }
            set
            {
                Value<ImGearEXIFGPSDirectionReference>("GPSImgDirectionRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS direction was made by camera.
        /// </summary>
        public ImGearXMPRational GPSImgDirection
        {
            get
            {
                return RationalValue("GPSImgDirection");
            }
            set
            {
                Value("GPSImgDirection", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS map datum.
        /// </summary>
        public ImGearXMPString GPSMapDatum
        {
            get
            {
                return StringValue("GPSMapDatum");
            }
            set
            {
                Value("GPSMapDatum", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination latitude.
        /// </summary>
        public ImGearXMPString GPSDestLatitude
        {
            get
            {
                return StringValue("GPSDestLatitude");
            }
            set
            {
                Value("GPSDestLatitude", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination longitude.
        /// </summary>
        public ImGearXMPString GPSDestLongitude
        {
            get
            {
                return StringValue("GPSDestLongitude");
            }
            set
            {
                Value("GPSDestLongitude", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination bearing refereence.
        /// </summary>
        public ImGearXMPString GPSDestBearingRef
        {
            get
            {
                return StringValue("GPSDestBearingRef");
            }
            set
            {
                Value("GPSDestBearingRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination bearing.
        /// </summary>
        public ImGearXMPRational GPSDestBearing
        {
            get
            {
                return RationalValue("GPSDestBearing");
            }
            set
            {
                Value("GPSDestBearing", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination distance reference.
        /// </summary>
        public ImGearXMPString GPSDestDistanceRef
        {
            get
            {
                return StringValue("GPSDestDistanceRef");
            }
            set
            {
                Value("GPSDestDistanceRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination distance.
        /// </summary>
        public ImGearXMPRational GPSDestDistance
        {
            get
            {
                return RationalValue("GPSDestDistance");
            }
            set
            {
                Value("GPSDestDistance", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS processing method.
        /// </summary>
        public ImGearXMPString GPSProcessingMethod
        {
            get
            {
                return StringValue("GPSProcessingMethod");
            }
            set
            {
                Value("GPSProcessingMethod", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS area information.
        /// </summary>
        public ImGearXMPString GPSAreaInformation
        {
            get
            {
                return StringValue("GPSAreaInformation");
            }
            set
            {
                Value("GPSAreaInformation", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS differential.
        /// </summary>
        public ImGearXMPEnum<ImGearEXIFGPSDifferential> GPSDifferential
        {
            get
            {
                return EnumValue<ImGearEXIFGPSDifferential>("GPSDifferential");
            }
            set
            {
                Value<ImGearEXIFGPSDifferential>("GPSDifferential", value);
            }
        }

        /// <summary>
        /// EXIF namespace URI.
        /// </summary>
        static private string EXIFNamespaceURI = "http://ns.adobe.com/exif/1.0/";

        /// <summary>
        /// Default EXIF namespace prefix.
        /// </summary>
        static private string EXIFDefaultNamespacePrefix = "exif";
    }
}
