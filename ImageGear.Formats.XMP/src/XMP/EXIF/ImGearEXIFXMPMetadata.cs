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
                if (exif.ExtraData == null || !(exif.ExtraData is ImGearEXIFXMPMetadata))
                {
                    //
                    // Create EXIF metadata on-the-fly
                    //
                    exif.ExtraData = new ImGearEXIFXMPMetadata(exif);
                }
                // The branch above guarantees the type, so this cast never yields null.
                return exif.ExtraData as ImGearEXIFXMPMetadata;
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
            if (exif != null && exif.MetadataTree.Name != EXIFNamespaceURI)
            {
                ImGearException.ThrowError(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Name of the metadata tree does not match the simplified accessor.");
            }

            // Removing before adding keeps at most one EXIF child under the root. With a null
            // argument, this removal is the whole effect.
            root.Children.Remove(EXIFNamespaceURI);

            if (exif != null)
            {
                // The tree added here is the one whose name was checked above.
                root.Children.Add(exif.MetadataTree);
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
            string NativeFlashName = GetNamespacePrefix(EXIFNamespaceURI);

            // This is the same text as EXIFNamespaceURI, because the flash fields live in the EXIF
            // namespace itself.
            string FlashNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string FlashDefaultNamespacePrefix = this.GetNamespacePrefix(FlashNamespaceURI);
            // For example, if the document maps "ex" to the EXIF URI, the fields are read with
            // "ex". With no mapping, "exif" is used.
            if (FlashDefaultNamespacePrefix == null)
                FlashDefaultNamespacePrefix = "exif";
            NameAndValue[] Flash = ReadNameAndValuesBy(NativeFlashName, name, FlashDefaultNamespacePrefix);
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
            NameAndValue[] Flash = value == null ? null : value.GetValues();
            string ParentName = GetNamespacePrefix(EXIFNamespaceURI);

            string FlashNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string FlashDefaultNamespacePrefix = this.GetNamespacePrefix(FlashNamespaceURI);
            if (FlashDefaultNamespacePrefix == null)
                FlashDefaultNamespacePrefix = "exif";

            // The URI is repeated as a literal. It must equal EXIFNamespaceURI, or writes would go
            // to a different namespace than GetFlash reads.
            this.SaveNameAndValuesBy(ParentName, name, FlashDefaultNamespacePrefix, "http://ns.adobe.com/exif/1.0/", Flash);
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
            string NativeCFAPatternName = GetNamespacePrefix(EXIFNamespaceURI);

            string CFAPatternNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string CFAPatternDefaultNamespacePrefix = this.GetNamespacePrefix(CFAPatternNamespaceURI);
            if (CFAPatternDefaultNamespacePrefix == null)
                CFAPatternDefaultNamespacePrefix = "exif";
            NameAndValue[] CFAPattern = ReadNameAndValuesBy(NativeCFAPatternName, name, CFAPatternDefaultNamespacePrefix);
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
            NameAndValue[] CFAPattern = value == null ? null : value.GetValues();
            string ParentName = GetNamespacePrefix(EXIFNamespaceURI);

            string CFAPatternNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string CFAPatternDefaultNamespacePrefix = this.GetNamespacePrefix(CFAPatternNamespaceURI);
            if (CFAPatternDefaultNamespacePrefix == null)
                CFAPatternDefaultNamespacePrefix = "exif";

            // This literal must stay equal to EXIFNamespaceURI so that reads and writes agree.
            this.SaveNameAndValuesBy(ParentName, name, CFAPatternDefaultNamespacePrefix, "http://ns.adobe.com/exif/1.0/", CFAPattern);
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
            string NativeDeviceSettingsName = GetNamespacePrefix(EXIFNamespaceURI);

            string DeviceSettingsNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string DeviceSettingsDefaultNamespacePrefix = this.GetNamespacePrefix(DeviceSettingsNamespaceURI);
            if (DeviceSettingsDefaultNamespacePrefix == null)
                DeviceSettingsDefaultNamespacePrefix = "exif";
            NameAndValue[] DeviceSettings = ReadNameAndValuesBy(NativeDeviceSettingsName, name, DeviceSettingsDefaultNamespacePrefix);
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
            NameAndValue[] DeviceSettings = value == null ? null : value.GetValues();
            string ParentName = GetNamespacePrefix(EXIFNamespaceURI);

            string DeviceSettingsNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string DeviceSettingsDefaultNamespacePrefix = this.GetNamespacePrefix(DeviceSettingsNamespaceURI);
            if (DeviceSettingsDefaultNamespacePrefix == null)
                DeviceSettingsDefaultNamespacePrefix = "exif";

            // This literal must stay equal to EXIFNamespaceURI so that reads and writes agree.
            this.SaveNameAndValuesBy(ParentName, name, DeviceSettingsDefaultNamespacePrefix, "http://ns.adobe.com/exif/1.0/", DeviceSettings);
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
            string NativeOECFName = GetNamespacePrefix(EXIFNamespaceURI);

            string OECFNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string OECFDefaultNamespacePrefix = this.GetNamespacePrefix(OECFNamespaceURI);
            if (OECFDefaultNamespacePrefix == null)
                OECFDefaultNamespacePrefix = "exif";
            NameAndValue[] OECF = ReadNameAndValuesBy(NativeOECFName, name, OECFDefaultNamespacePrefix);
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
            NameAndValue[] OECF = value == null ? null : value.GetValues();
            string ParentName = GetNamespacePrefix(EXIFNamespaceURI);

            string OECFNamespaceURI = "http://ns.adobe.com/exif/1.0/";
            string OECFDefaultNamespacePrefix = this.GetNamespacePrefix(OECFNamespaceURI);
            if (OECFDefaultNamespacePrefix == null)
                OECFDefaultNamespacePrefix = "exif";

            // This literal must stay equal to EXIFNamespaceURI so that reads and writes agree.
            this.SaveNameAndValuesBy(ParentName, name, OECFDefaultNamespacePrefix, "http://ns.adobe.com/exif/1.0/", OECF);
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
                return GetString("ExifVersion");
            }
            set
            {
                SetValue("ExifVersion", value);
            }
        }
        /// <summary>
        /// The value of this property has no encoding.
        /// </summary>
        public ImGearXMPString FlashpixVersion
        {
            get
            {
                return GetString("FlashpixVersion");
            }
            set
            {
                SetValue("FlashpixVersion", value);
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
                return GetEnum<ImGearEXIFColorSpace>("ColorSpace");
            }
            set
            {
                SetValue<ImGearEXIFColorSpace>("ColorSpace", value);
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
                return GetIntegerSeq("ComponentsConfiguration");
            }
            set
            {
                SetValue("ComponentsConfiguration", value);
            }
        }
        public ImGearXMPRational CompressedBitsPerPixel
        {
            get
            {
                return GetRational("CompressedBitsPerPixel");
            }
            set
            {
                SetValue("CompressedBitsPerPixel", value);
            }
        }
        public ImGearXMPInteger PixelXDimension
        {
            get
            {
                return GetInteger("PixelXDimension");
            }
            set
            {
                SetValue("PixelXDimension", value);
            }
        }
        public ImGearXMPInteger PixelYDimension
        {
            get
            {
                return GetInteger("PixelYDimension");
            }
            set
            {
                SetValue("PixelYDimension", value);
            }
        }
        /// <summary>
        /// UserComment holds one text per language, unlike the plain string properties.
        /// </summary>
        public ImGearXMPLangAlt UserComment
        {
            get
            {
                return GetLangAlt("UserComment");
            }
            set
            {
                SetValue("UserComment", value);
            }
        }
        public ImGearXMPString RelatedSoundFile
        {
            get
            {
                return GetString("RelatedSoundFile");
            }
            set
            {
                SetValue("RelatedSoundFile", value);
            }
        }
        public ImGearXMPDate DateTimeOriginal
        {
            get
            {
                return GetDate("DateTimeOriginal");
            }
            set
            {
                SetValue("DateTimeOriginal", value);
            }
        }
        public ImGearXMPDate DateTimeDigitized
        {
            get
            {
                return GetDate("DateTimeDigitized");
            }
            set
            {
                SetValue("DateTimeDigitized", value);
            }
        }
        public ImGearXMPRational ExposureTime
        {
            get
            {
                return GetRational("ExposureTime");
            }
            set
            {
                SetValue("ExposureTime", value);
            }
        }
        public ImGearXMPRational FNumber
        {
            get
            {
                return GetRational("FNumber");
            }
            set
            {
                SetValue("FNumber", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFExposureProgram> ExposureProgram
        {
            get
            {
                return GetEnum<ImGearEXIFExposureProgram>("ExposureProgram");
            }
            set
            {
                SetValue<ImGearEXIFExposureProgram>("ExposureProgram", value);
            }
        }
        public ImGearXMPString SpectralSensitivity
        {
            get
            {
                return GetString("SpectralSensitivity");
            }
            set
            {
                SetValue("SpectralSensitivity", value);
            }
        }
        public ImGearXMPSeq<ImGearXMPInteger> ISOSpeedRatings
        {
            get
            {
                return GetIntegerSeq("ISOSpeedRatings");
            }
            set
            {
                SetValue("ISOSpeedRatings", value);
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
                return GetRational("ShutterSpeedValue");
            }
            set
            {
                SetValue("ShutterSpeedValue", value);
            }
        }
        public ImGearXMPRational ApertureValue
        {
            get
            {
                return GetRational("ApertureValue");
            }
            set
            {
                SetValue("ApertureValue", value);
            }
        }
        public ImGearXMPRational BrightnessValue
        {
            get
            {
                return GetRational("BrightnessValue");
            }
            set
            {
                SetValue("BrightnessValue", value);
            }
        }
        public ImGearXMPRational ExposureBiasValue
        {
            get
            {
                return GetRational("ExposureBiasValue");
            }
            set
            {
                SetValue("ExposureBiasValue", value);
            }
        }
        public ImGearXMPRational MaxApertureValue
        {
            get
            {
                return GetRational("MaxApertureValue");
            }
            set
            {
                SetValue("MaxApertureValue", value);
            }
        }
        public ImGearXMPRational SubjectDistance
        {
            get
            {
                return GetRational("SubjectDistance");
            }
            set
            {
                SetValue("SubjectDistance", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFMeteringMode> MeteringMode
        {
            get
            {
                return GetEnum<ImGearEXIFMeteringMode>("MeteringMode");
            }
            set
            {
                SetValue<ImGearEXIFMeteringMode>("MeteringMode", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFLightSource> LightSource
        {
            get
            {
                return GetEnum<ImGearEXIFLightSource>("LightSource");
            }
            set
            {
                SetValue<ImGearEXIFLightSource>("LightSource", value);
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
                return GetRational("FocalLength");
            }
            set
            {
                SetValue("FocalLength", value);
            }
        }
        public ImGearXMPSeq<ImGearXMPInteger> SubjectArea
        {
            get
            {
                return GetIntegerSeq("SubjectArea");
            }
            set
            {
                SetValue("SubjectArea", value);
            }
        }
        public ImGearXMPRational FlashEnergy
        {
            get
            {
                return GetRational("FlashEnergy");
            }
            set
            {
                SetValue("FlashEnergy", value);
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
                return GetRational("FocalPlaneXResolution");
            }
            set
            {
                SetValue("FocalPlaneXResolution", value);
            }
        }
        public ImGearXMPRational FocalPlaneYResolution
        {
            get
            {
                return GetRational("FocalPlaneYResolution");
            }
            set
            {
                SetValue("FocalPlaneYResolution", value);
            }
        }
        /// <summary>
        /// This property reuses the TIFF resolution unit enum rather than an EXIF one.
        /// </summary>
        public ImGearXMPEnum<ImGearTIFFResolutionUnit> FocalPlaneResolutionUnit
        {
            get
            {
                return GetEnum<ImGearTIFFResolutionUnit>("FocalPlaneResolutionUnit");
            }
            set
            {
                SetValue<ImGearTIFFResolutionUnit>("FocalPlaneResolutionUnit", value);
            }
        }
        public ImGearXMPSeq<ImGearXMPInteger> SubjectLocation
        {
            get
            {
                return GetIntegerSeq("SubjectLocation");
            }
            set
            {
                SetValue("SubjectLocation", value);
            }
        }
        public ImGearXMPRational ExposureIndex
        {
            get
            {
                return GetRational("ExposureIndex");
            }
            set
            {
                SetValue("ExposureIndex", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSensingMethod> SensingMethod
        {
            get
            {
                return GetEnum<ImGearEXIFSensingMethod>("SensingMethod");
            }
            set
            {
                SetValue<ImGearEXIFSensingMethod>("SensingMethod", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFFileSource> FileSource
        {
            get
            {
                return GetEnum<ImGearEXIFFileSource>("FileSource");
            }
            set
            {
                SetValue<ImGearEXIFFileSource>("FileSource", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSceneType> SceneType
        {
            get
            {
                return GetEnum<ImGearEXIFSceneType>("SceneType");
            }
            set
            {
                SetValue<ImGearEXIFSceneType>("SceneType", value);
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
                return GetEnum<ImGearEXIFCustomRendered>("CustomRendered");
            }
            set
            {
                SetValue<ImGearEXIFCustomRendered>("CustomRendered", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFExposureMode> ExposureMode
        {
            get
            {
                return GetEnum<ImGearEXIFExposureMode>("ExposureMode");
            }
            set
            {
                SetValue<ImGearEXIFExposureMode>("ExposureMode", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFWhiteBalanceMode> WhiteBalance
        {
            get
            {
                return GetEnum<ImGearEXIFWhiteBalanceMode>("WhiteBalance");
            }
            set
            {
                SetValue<ImGearEXIFWhiteBalanceMode>("WhiteBalance", value);
            }
        }
        public ImGearXMPRational DigitalZoomRatio
        {
            get
            {
                return GetRational("DigitalZoomRatio");
            }
            set
            {
                SetValue("DigitalZoomRatio", value);
            }
        }
        public ImGearXMPInteger FocalLengthIn35mmFilm
        {
            get
            {
                return GetInteger("FocalLengthIn35mmFilm");
            }
            set
            {
                SetValue("FocalLengthIn35mmFilm", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSceneCaptureType> SceneCaptureType
        {
            get
            {
                return GetEnum<ImGearEXIFSceneCaptureType>("SceneCaptureType");
            }
            set
            {
                SetValue<ImGearEXIFSceneCaptureType>("SceneCaptureType", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFGainControl> GainControl
        {
            get
            {
                return GetEnum<ImGearEXIFGainControl>("GainControl");
            }
            set
            {
                SetValue<ImGearEXIFGainControl>("GainControl", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFContrastMode> Contrast
        {
            get
            {
                return GetEnum<ImGearEXIFContrastMode>("Contrast");
            }
            set
            {
                SetValue<ImGearEXIFContrastMode>("Contrast", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSaturationMode> Saturation
        {
            get
            {
                return GetEnum<ImGearEXIFSaturationMode>("Saturation");
            }
            set
            {
                SetValue<ImGearEXIFSaturationMode>("Saturation", value);
            }
        }
        public ImGearXMPEnum<ImGearEXIFSharpnessMode> Sharpness
        {
            get
            {
                return GetEnum<ImGearEXIFSharpnessMode>("Sharpness");
            }
            set
            {
                SetValue<ImGearEXIFSharpnessMode>("Sharpness", value);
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
                return GetEnum<ImGearEXIFSubjectDistanceRange>("SubjectDistanceRange");
            }
            set
            {
                SetValue<ImGearEXIFSubjectDistanceRange>("SubjectDistanceRange", value);
            }
        }
        public ImGearXMPString ImageUniqueID
        {
            get
            {
                return GetString("ImageUniqueID");
            }
            set
            {
                SetValue("ImageUniqueID", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS version ID.
        /// </summary>
        public ImGearXMPString GPSVersionID
        {
            get
            {
                return GetString("GPSVersionID");
            }
            set
            {
                SetValue("GPSVersionID", value);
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
                return GetString("GPSLatitude");
            }
            set
            {
                SetValue("GPSLatitude", value);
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
                return GetString("GPSLongitude");
            }
            set
            {
                SetValue("GPSLongitude", value);
            }
        }
        /// <summary>
        /// Gets or sets the altitude reference.
        /// </summary>
        public ImGearXMPEnum<ImGearEXIFGPSAltitudeReference> GPSAltitudeRef
        {
            get
            {
                return GetEnum<ImGearEXIFGPSAltitudeReference>("GPSAltitudeRef");
            }
            set
            {
                SetValue<ImGearEXIFGPSAltitudeReference>("GPSAltitudeRef", value);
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
                return GetRational("GPSAltitude");
            }
            set
            {
                SetValue("GPSAltitude", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS time stamp.
        /// </summary>
        public ImGearXMPDate GPSTimeStamp
        {
            get
            {
                return GetDate("GPSTimeStamp");
            }
            set
            {
                SetValue("GPSTimeStamp", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS satellites.
        /// </summary>
        public ImGearXMPString GPSSatellites
        {
            get
            {
                return GetString("GPSSatellites");
            }
            set
            {
                SetValue("GPSSatellites", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS status.
        /// </summary>
        public ImGearXMPString GPSStatus
        {
            get
            {
                return GetString("GPSStatus");
            }
            set
            {
                SetValue("GPSStatus", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS measure mode.
        /// </summary>
        public ImGearXMPString GPSMeasureMode
        {
            get
            {
                return GetString("GPSMeasureMode");
            }
            set
            {
                SetValue("GPSMeasureMode", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS DOP.
        /// </summary>
        public ImGearXMPRational GPSDOP
        {
            get
            {
                return GetRational("GPSDOP");
            }
            set
            {
                SetValue("GPSDOP", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS speed reference.
        /// </summary>
        public ImGearXMPString GPSSpeedRef
        {
            get
            {
                return GetString("GPSSpeedRef");
            }
            set
            {
                SetValue("GPSSpeedRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS speed.
        /// </summary>
        public ImGearXMPRational GPSSpeed
        {
            get
            {
                return GetRational("GPSSpeed");
            }
            set
            {
                SetValue("GPSSpeed", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS track reference.
        /// </summary>
        public ImGearXMPString GPSTrackRef
        {
            get
            {
                return GetString("GPSTrackRef");
            }
            set
            {
                SetValue("GPSTrackRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS track.
        /// </summary>
        public ImGearXMPRational GPSTrack
        {
            get
            {
                return GetRational("GPSTrack");
            }
            set
            {
                SetValue("GPSTrack", value);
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
                return GetEnum<ImGearEXIFGPSDirectionReference>("GPSImgDirectionRef");
            }
            set
            {
                SetValue<ImGearEXIFGPSDirectionReference>("GPSImgDirectionRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS direction was made by camera.
        /// </summary>
        public ImGearXMPRational GPSImgDirection
        {
            get
            {
                return GetRational("GPSImgDirection");
            }
            set
            {
                SetValue("GPSImgDirection", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS map datum.
        /// </summary>
        public ImGearXMPString GPSMapDatum
        {
            get
            {
                return GetString("GPSMapDatum");
            }
            set
            {
                SetValue("GPSMapDatum", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination latitude.
        /// </summary>
        public ImGearXMPString GPSDestLatitude
        {
            get
            {
                return GetString("GPSDestLatitude");
            }
            set
            {
                SetValue("GPSDestLatitude", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination longitude.
        /// </summary>
        public ImGearXMPString GPSDestLongitude
        {
            get
            {
                return GetString("GPSDestLongitude");
            }
            set
            {
                SetValue("GPSDestLongitude", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination bearing refereence.
        /// </summary>
        public ImGearXMPString GPSDestBearingRef
        {
            get
            {
                return GetString("GPSDestBearingRef");
            }
            set
            {
                SetValue("GPSDestBearingRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination bearing.
        /// </summary>
        public ImGearXMPRational GPSDestBearing
        {
            get
            {
                return GetRational("GPSDestBearing");
            }
            set
            {
                SetValue("GPSDestBearing", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination distance reference.
        /// </summary>
        public ImGearXMPString GPSDestDistanceRef
        {
            get
            {
                return GetString("GPSDestDistanceRef");
            }
            set
            {
                SetValue("GPSDestDistanceRef", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS destination distance.
        /// </summary>
        public ImGearXMPRational GPSDestDistance
        {
            get
            {
                return GetRational("GPSDestDistance");
            }
            set
            {
                SetValue("GPSDestDistance", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS processing method.
        /// </summary>
        public ImGearXMPString GPSProcessingMethod
        {
            get
            {
                return GetString("GPSProcessingMethod");
            }
            set
            {
                SetValue("GPSProcessingMethod", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS area information.
        /// </summary>
        public ImGearXMPString GPSAreaInformation
        {
            get
            {
                return GetString("GPSAreaInformation");
            }
            set
            {
                SetValue("GPSAreaInformation", value);
            }
        }
        /// <summary>
        /// Gets or sets the GPS differential.
        /// </summary>
        public ImGearXMPEnum<ImGearEXIFGPSDifferential> GPSDifferential
        {
            get
            {
                return GetEnum<ImGearEXIFGPSDifferential>("GPSDifferential");
            }
            set
            {
                SetValue<ImGearEXIFGPSDifferential>("GPSDifferential", value);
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
