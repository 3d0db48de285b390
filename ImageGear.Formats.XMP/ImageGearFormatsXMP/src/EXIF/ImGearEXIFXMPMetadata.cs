/*
 * Exposes EXIF fields held in an XMP metadata tree as typed properties. Each property passes the
 * value of global::A.ICD.B, called with a fixed number, to a typed getter or setter inherited from
 * ImGearXMPFormatMetadata, so the property's type decides how the node is read and written.
 * Structured fields (Flash, CFAPattern, OECF, SpatialFrequencyResponse and
 * DeviceSettingDescription) go instead through paired Copy and Set helpers that wrap a BCD array.
 * The static Get and Set methods find, cache, attach or detach the child tree named exif under a
 * parent tree.
 */
namespace ImageGear.Formats.XMP.EXIF
{
  using ImageGear.Core;
  using ImageGear.Formats.EXIF;
  using ImageGear.Formats.TIF;
  using System;

  //
  // Class: ImGearEXIFXMPMetadata
  // Description:
  //    Manages EXIF metadata stored in XMP.
  //    Corresponds to the "Exif" schema of XMP.
  //
  // Fields:
  //  (all properties - only Get and Set accessors defined)
  //
  // See also:
  //  ImGearEXIFMetadata
  //  ImGearXMPFormatMetadata
  //
  public class ImGearEXIFXMPMetadata : ImGearXMPFormatMetadata
  {
    #region Constructors

    internal ImGearEXIFXMPMetadata(ImGearMetadataTree initMetaTree) : base (initMetaTree) {}

    public ImGearEXIFXMPMetadata() {}

    #endregion

    #region Internal members

    /// <summary>
    /// Child name that GetEXIFXMPMetadata looks up and SetEXIFXMPMetadata requires. It is also
    /// returned by XmpClass and passed to every GetParentSchemaNamespace call in the helpers below.
    /// </summary>
    private static string xmpClass = "exif";
    /// <summary>
    /// Fallback namespace that the Copy and Set helpers use when GetParentSchemaNamespace returns
    /// null; it is also returned by XmpNamespace.
    /// </summary>
    private static string xmpNamespace = "http://ns.adobe.com/exif/1.0/";

    internal override string XmpClass
    {
      get { return xmpClass; }
    }

    internal override string XmpNamespace
    {
      get { return xmpNamespace; }
    }

    // Return a ImGearEXIFXMPMetadata main node
    internal static ImGearEXIFXMPMetadata GetEXIFXMPMetadata(ImGearMetadataTree srcMetaTree)
    {
      // Children.Contains returns the child tree itself, or null when no child is named exif; in
      // that case the method returns null.
      ImGearMetadataTree exifMetaTree = srcMetaTree.Children.Contains(xmpClass);
      if (exifMetaTree != null)
      {
        // A missing Format, or one of another type, is replaced by a wrapper over this child.
        // Later calls therefore hand back the same cached instance instead of building a new one
        // each time.
        if (exifMetaTree.Format == null || !(exifMetaTree.Format is ImGearEXIFXMPMetadata))
        {
          exifMetaTree.Format = new ImGearEXIFXMPMetadata(exifMetaTree);
        }
        return exifMetaTree.Format as ImGearEXIFXMPMetadata;
      }
      else return null;
    }

    // Set a ImGearEXIFXMPMetadata object
    internal static void SetEXIFXMPMetadata(ImGearMetadataTree destMetaTree, ImGearEXIFXMPMetadata exifMeta)
    {
      // A non-null wrapper must sit on a tree named exif. The check runs before the removal, so a
      // bad argument is reported before the destination is changed.
      if (exifMeta != null && exifMeta.MetaTree.Name != xmpClass)
      {
        ImGearException.ThrowError(ImGearErrorCodes.IMG_RIT_GEAR_EXC_ILLEGAL_ARG_VALUE, "XMP");
      }
      // The existing exif child is removed first, so passing null detaches the schema and passing
      // a wrapper puts its tree in place of the old node.
      destMetaTree.Children.Remove(xmpClass);

      if (exifMeta != null)
      {
        int index = destMetaTree.Children.Add(exifMeta.MetaTree);
      }
    }

    internal ImGearXMPFlash FlashCopy(string sAboutPath)
    {
      // parentSchemaNS stays null when the lookup fails, while nSpace falls back to the class
      // namespace; CopyPropertyStructure receives the two values as separate arguments.
      string parentSchemaNS = GetParentSchemaNamespace(xmpClass);
      string nSpace = null;
      nSpace = GetParentSchemaNamespace(xmpClass);
      if (nSpace == null)
      {
        nSpace = xmpNamespace;
      }
      // A null path makes the property read as null rather than as an empty structure. Otherwise
      // the BCD array becomes the contents of a new ImGearXMPFlash.
      global::A.BCD[] path = CopyPropertyStructure(parentSchemaNS, sAboutPath, nSpace);
      if (path != null)
      {
        return new ImGearXMPFlash(path);
      }
      return null;
    }

    internal void FlashSet(string sAboutPath, ImGearXMPFlash _this)
    {
      // A null value reaches SetPropertyStructure as a null array; otherwise the wrapper's
      // PathCopy result is passed, together with the key, both namespaces and xmpClass.
      global::A.BCD[] sValueShema = _this == null ? null : _this.PathCopy();
      string parentSchemaNS = GetParentSchemaNamespace(xmpClass);
      string nSpace = null;
      nSpace = GetParentSchemaNamespace(xmpClass);
      if (nSpace == null)
      {
        nSpace = xmpNamespace;
      }
      SetPropertyStructure(parentSchemaNS, sAboutPath, nSpace, xmpClass, sValueShema);
    }

    /// <summary>
    /// Same namespace lookup and fallback as FlashCopy; only the wrapper built from the path
    /// differs.
    /// </summary>
    internal ImGearXMPCFAPattern CFAPatternCopy(string sAboutPath)
    {
      string parentSchemaNS = GetParentSchemaNamespace(xmpClass);
      string nSpace = null;
      nSpace = GetParentSchemaNamespace(xmpClass);
      if (nSpace == null)
      {
        nSpace = xmpNamespace;
      }
      global::A.BCD[] path = CopyPropertyStructure(parentSchemaNS, sAboutPath, nSpace);
      if (path != null)
      {
        return new ImGearXMPCFAPattern(path);
      }
      return null;
    }

    /// <summary>
    /// Mirrors FlashSet, passing the PathCopy of an ImGearXMPCFAPattern.
    /// </summary>
    internal void CFAPatternSet(string sAboutPath, ImGearXMPCFAPattern _this)
    {
      global::A.BCD[] sValueShema = _this == null ? null : _this.PathCopy();
      string parentSchemaNS = GetParentSchemaNamespace(xmpClass);
      string nSpace = null;
      nSpace = GetParentSchemaNamespace(xmpClass);
      if (nSpace == null)
      {
        nSpace = xmpNamespace;
      }
      SetPropertyStructure(parentSchemaNS, sAboutPath, nSpace, xmpClass, sValueShema);
    }

    /// <summary>
    /// Returns a new ImGearXMPDeviceSettings on each read when a path is found, and null otherwise.
    /// </summary>
    internal ImGearXMPDeviceSettings DeviceSettingDescriptionCopy(string sAboutPath)
    {
      string parentSchemaNS = GetParentSchemaNamespace(xmpClass);
      string nSpace = null;
      nSpace = GetParentSchemaNamespace(xmpClass);
      if (nSpace == null)
      {
        nSpace = xmpNamespace;
      }
      global::A.BCD[] path = CopyPropertyStructure(parentSchemaNS, sAboutPath, nSpace);
      if (path != null)
      {
        return new ImGearXMPDeviceSettings(path);
      }
      return null;
    }

    /// <summary>
    /// Mirrors FlashSet for ImGearXMPDeviceSettings; a null value is forwarded as a null array.
    /// </summary>
    internal void DeviceSettingDescriptionSet(string sAboutPath, ImGearXMPDeviceSettings _this)
    {
      global::A.BCD[] sValueShema = _this == null ? null : _this.PathCopy();
      string parentSchemaNS = GetParentSchemaNamespace(xmpClass);
      string nSpace = null;
      nSpace = GetParentSchemaNamespace(xmpClass);
      if (nSpace == null)
      {
        nSpace = xmpNamespace;
      }
      SetPropertyStructure(parentSchemaNS, sAboutPath, nSpace, xmpClass, sValueShema);
    }

    /// <summary>
    /// Serves both OECF and SpatialFrequencyResponse, since both use the ImGearXMPOECFSFR
    /// structure; only the sAboutPath argument decides which node is read.
    /// </summary>
    internal ImGearXMPOECFSFR OECFCopy(string sAboutPath)
    {
      string parentSchemaNS = GetParentSchemaNamespace(xmpClass);
      string nSpace = null;
      nSpace = GetParentSchemaNamespace(xmpClass);
      if (nSpace == null)
      {
        nSpace = xmpNamespace;
      }
      global::A.BCD[] path = CopyPropertyStructure(parentSchemaNS, sAboutPath, nSpace);
      if (path != null)
      {
        return new ImGearXMPOECFSFR(path);
      }
      return null;
    }

    /// <summary>
    /// Writes either OECF or SpatialFrequencyResponse, depending on the key it is given, in the
    /// same way as FlashSet.
    /// </summary>
    internal void OECFSet(string sAboutPath, ImGearXMPOECFSFR _this)
    {
      global::A.BCD[] sValueShema = _this == null ? null : _this.PathCopy();
      string parentSchemaNS = GetParentSchemaNamespace(xmpClass);
      string nSpace = null;
      nSpace = GetParentSchemaNamespace(xmpClass);
      if (nSpace == null)
      {
        nSpace = xmpNamespace;
      }
      SetPropertyStructure(parentSchemaNS, sAboutPath, nSpace, xmpClass, sValueShema);
    }

    #endregion

    #region Properties

    /// <summary>
    /// Each property passes the same ICD.B number in its getter and setter, so a written value is
    /// read back from the same node; changing one number without the other would split the pair.
    /// </summary>
    public ImGearXMPString ExifVersion
    {
      get { return GetString(global::A.ICD.B(454)); }
      set { SetString(global::A.ICD.B(454), value); }
    }

    public ImGearXMPString FlashpixVersion
    {
      get { return GetString(global::A.ICD.B(477)); }
      set { SetString(global::A.ICD.B(477), value); }
    }

    /// <summary>
    /// Enum properties call the generic GetEnum and SetEnum with an EXIF enum type, so the type
    /// argument decides which enum the stored value is read as.
    /// </summary>
    public ImGearXMPEnum<ImGearEXIFColorSpace> ColorSpace
    {
      get { return GetEnum<ImGearEXIFColorSpace>(global::A.ICD.B(508)); }
      set { SetEnum<ImGearEXIFColorSpace>(global::A.ICD.B(508), value); }
    }

    /// <summary>
    /// An ordered list of integers. ComponentsConfiguration, ISOSpeedRatings, SubjectArea and
    /// SubjectLocation all use GetIntegerSeq and SetIntegerSeq.
    /// </summary>
    public ImGearXMPSeq<ImGearXMPInteger> ComponentsConfiguration
    {
      get { return GetIntegerSeq(global::A.ICD.B(529)); }
      set { SetIntegerSeq(global::A.ICD.B(529), value); }
    }

    /// <summary>
    /// Rational properties go through GetRational and SetRational and hold their value as an
    /// ImGearXMPRational.
    /// </summary>
    public ImGearXMPRational CompressedBitsPerPixel
    {
      get { return GetRational(global::A.ICD.B(576)); }
      set { SetRational(global::A.ICD.B(576), value); }
    }

    /// <summary>
    /// PixelXDimension and PixelYDimension are single integers, unlike the integer sequences.
    /// </summary>
    public ImGearXMPInteger PixelXDimension
    {
      get { return GetInteger(global::A.ICD.B(621)); }
      set { SetInteger(global::A.ICD.B(621), value); }
    }

    public ImGearXMPInteger PixelYDimension
    {
      get { return GetInteger(global::A.ICD.B(652)); }
      set { SetInteger(global::A.ICD.B(652), value); }
    }

    /// <summary>
    /// UserComment is the only language-alternative field in this class, read with GetLangAlt and
    /// written with SetLangAlt.
    /// </summary>
    public ImGearXMPLangAlt UserComment
    {
      get { return GetLangAlt(global::A.ICD.B(683)); }
      set { SetLangAlt(global::A.ICD.B(683), value); }
    }

    public ImGearXMPString RelatedSoundFile
    {
      get { return GetString(global::A.ICD.B(706)); }
      set { SetString(global::A.ICD.B(706), value); }
    }

    /// <summary>
    /// DateTimeOriginal, DateTimeDigitized and GPSTimeStamp are the three properties read with
    /// GetDate and written with SetDate.
    /// </summary>
    public ImGearXMPDate DateTimeOriginal
    {
      get { return GetDate(global::A.ICD.B(739)); }
      set { SetDate(global::A.ICD.B(739), value); }
    }

    public ImGearXMPDate DateTimeDigitized
    {
      get { return GetDate(global::A.ICD.B(772)); }
      set { SetDate(global::A.ICD.B(772), value); }
    }

    public ImGearXMPRational ExposureTime
    {
      get { return GetRational(global::A.ICD.B(807)); }
      set { SetRational(global::A.ICD.B(807), value); }
    }

    public ImGearXMPRational FNumber
    {
      get { return GetRational(global::A.ICD.B(832)); }
      set { SetRational(global::A.ICD.B(832), value); }
    }

    public ImGearXMPEnum<ImGearEXIFExposureProgram> ExposureProgram
    {
      get { return GetEnum<ImGearEXIFExposureProgram>(global::A.ICD.B(847)); }
      set { SetEnum<ImGearEXIFExposureProgram>(global::A.ICD.B(847), value); }
    }

    public ImGearXMPString SpectralSensitivity
    {
      get { return GetString(global::A.ICD.B(878)); }
      set { SetString(global::A.ICD.B(878), value); }
    }

    public ImGearXMPSeq<ImGearXMPInteger> ISOSpeedRatings
    {
      get { return GetIntegerSeq(global::A.ICD.B(917)); }
      set { SetIntegerSeq(global::A.ICD.B(917), value); }
    }

    /// <summary>
    /// Builds a new ImGearXMPOECFSFR on each read through OECFCopy, or returns null when no path
    /// comes back; assignment goes through OECFSet.
    /// </summary>
    public ImGearXMPOECFSFR OECF
    {
      get { return OECFCopy(global::A.ICD.B(948)); }
      set { OECFSet(global::A.ICD.B(948), value); }
    }

    public ImGearXMPRational ShutterSpeedValue
    {
      get { return GetRational(global::A.ICD.B(957)); }
      set { SetRational(global::A.ICD.B(957), value); }
    }

    public ImGearXMPRational ApertureValue
    {
      get { return GetRational(global::A.ICD.B(992)); }
      set { SetRational(global::A.ICD.B(992), value); }
    }

    public ImGearXMPRational BrightnessValue
    {
      get { return GetRational(global::A.ICD.B(1019)); }
      set { SetRational(global::A.ICD.B(1019), value); }
    }

    public ImGearXMPRational ExposureBiasValue
    {
      get { return GetRational(global::A.ICD.B(1050)); }
      set { SetRational(global::A.ICD.B(1050), value); }
    }

    public ImGearXMPRational MaxApertureValue
    {
      get { return GetRational(global::A.ICD.B(1085)); }
      set { SetRational(global::A.ICD.B(1085), value); }
    }

    public ImGearXMPRational SubjectDistance
    {
      get { return GetRational(global::A.ICD.B(1118)); }
      set { SetRational(global::A.ICD.B(1118), value); }
    }

    public ImGearXMPEnum<ImGearEXIFMeteringMode> MeteringMode
    {
      get { return GetEnum<ImGearEXIFMeteringMode>(global::A.ICD.B(1149)); }
      set { SetEnum<ImGearEXIFMeteringMode>(global::A.ICD.B(1149), value); }
    }

    public ImGearXMPEnum<ImGearEXIFLightSource> LightSource
    {
      get { return GetEnum<ImGearEXIFLightSource>(global::A.ICD.B(1174)); }
      set { SetEnum<ImGearEXIFLightSource>(global::A.ICD.B(1174), value); }
    }

    /// <summary>
    /// Flash goes through FlashCopy and FlashSet, with the ICD.B(1197) value passed as sAboutPath.
    /// </summary>
    public ImGearXMPFlash Flash
    {
      get { return FlashCopy(global::A.ICD.B(1197)); }
      set { FlashSet(global::A.ICD.B(1197), value); }
    }

    public ImGearXMPRational FocalLength
    {
      get { return GetRational(global::A.ICD.B(1208)); }
      set { SetRational(global::A.ICD.B(1208), value); }
    }

    public ImGearXMPSeq<ImGearXMPInteger> SubjectArea
    {
      get { return GetIntegerSeq(global::A.ICD.B(1231)); }
      set { SetIntegerSeq(global::A.ICD.B(1231), value); }
    }

    public ImGearXMPRational FlashEnergy
    {
      get { return GetRational(global::A.ICD.B(1254)); }
      set { SetRational(global::A.ICD.B(1254), value); }
    }

    /// <summary>
    /// Reuses the OECF helpers with its own key, so the two fields share one structure type but
    /// live in separate nodes.
    /// </summary>
    public ImGearXMPOECFSFR SpatialFrequencyResponse
    {
      get { return OECFCopy(global::A.ICD.B(1277)); }
      set { OECFSet(global::A.ICD.B(1277), value); }
    }

    public ImGearXMPRational FocalPlaneXResolution
    {
      get { return GetRational(global::A.ICD.B(1326)); }
      set { SetRational(global::A.ICD.B(1326), value); }
    }

    public ImGearXMPRational FocalPlaneYResolution
    {
      get { return GetRational(global::A.ICD.B(1369)); }
      set { SetRational(global::A.ICD.B(1369), value); }
    }

    /// <summary>
    /// The only enum property typed from the TIF namespace: it uses ImGearTIFFResolutionUnit rather
    /// than an EXIF enum.
    /// </summary>
    public ImGearXMPEnum<ImGearTIFFResolutionUnit> FocalPlaneResolutionUnit
    {
      get { return GetEnum<ImGearTIFFResolutionUnit>(global::A.ICD.B(1412)); }
      set { SetEnum<ImGearTIFFResolutionUnit>(global::A.ICD.B(1412), value); }
    }

    public ImGearXMPSeq<ImGearXMPInteger> SubjectLocation
    {
      get { return GetIntegerSeq(global::A.ICD.B(1461)); }
      set { SetIntegerSeq(global::A.ICD.B(1461), value); }
    }

    public ImGearXMPRational ExposureIndex
    {
      get { return GetRational(global::A.ICD.B(1492)); }
      set { SetRational(global::A.ICD.B(1492), value); }
    }

    public ImGearXMPEnum<ImGearEXIFSensingMethod> SensingMethod
    {
      get { return GetEnum<ImGearEXIFSensingMethod>(global::A.ICD.B(1519)); }
      set { SetEnum<ImGearEXIFSensingMethod>(global::A.ICD.B(1519), value); }
    }

    public ImGearXMPEnum<ImGearEXIFFileSource> FileSource
    {
      get { return GetEnum<ImGearEXIFFileSource>(global::A.ICD.B(1546)); }
      set { SetEnum<ImGearEXIFFileSource>(global::A.ICD.B(1546), value); }
    }

    public ImGearXMPEnum<ImGearEXIFSceneType> SceneType
    {
      get { return GetEnum<ImGearEXIFSceneType>(global::A.ICD.B(1567)); }
      set { SetEnum<ImGearEXIFSceneType>(global::A.ICD.B(1567), value); }
    }

    /// <summary>
    /// Each read returns a fresh ImGearXMPCFAPattern from CFAPatternCopy, or null; writes go
    /// through CFAPatternSet.
    /// </summary>
    public ImGearXMPCFAPattern CFAPattern
    {
      get { return CFAPatternCopy(global::A.ICD.B(1586)); }
      set { CFAPatternSet(global::A.ICD.B(1586), value); }
    }

    public ImGearXMPEnum<ImGearEXIFCustomRendered> CustomRendered
    {
      get { return GetEnum<ImGearEXIFCustomRendered>(global::A.ICD.B(1607)); }
      set { SetEnum<ImGearEXIFCustomRendered>(global::A.ICD.B(1607), value); }
    }

    public ImGearXMPEnum<ImGearEXIFExposureMode> ExposureMode
    {
      get { return GetEnum<ImGearEXIFExposureMode>(global::A.ICD.B(1636)); }
      set { SetEnum<ImGearEXIFExposureMode>(global::A.ICD.B(1636), value); }
    }

    public ImGearXMPEnum<ImGearEXIFWhiteBalanceMode> WhiteBalance
    {
      get { return GetEnum<ImGearEXIFWhiteBalanceMode>(global::A.ICD.B(1661)); }
      set { SetEnum<ImGearEXIFWhiteBalanceMode>(global::A.ICD.B(1661), value); }
    }

    public ImGearXMPRational DigitalZoomRatio
    {
      get { return GetRational(global::A.ICD.B(1686)); }
      set { SetRational(global::A.ICD.B(1686), value); }
    }

    public ImGearXMPInteger FocalLengthIn35mmFilm
    {
      get { return GetInteger(global::A.ICD.B(1719)); }
      set { SetInteger(global::A.ICD.B(1719), value); }
    }

    public ImGearXMPEnum<ImGearEXIFSceneCaptureType> SceneCaptureType
    {
      get { return GetEnum<ImGearEXIFSceneCaptureType>(global::A.ICD.B(1762)); }
      set { SetEnum<ImGearEXIFSceneCaptureType>(global::A.ICD.B(1762), value); }
    }

    public ImGearXMPEnum<ImGearEXIFGainControl> GainControl
    {
      get { return GetEnum<ImGearEXIFGainControl>(global::A.ICD.B(1795)); }
      set { SetEnum<ImGearEXIFGainControl>(global::A.ICD.B(1795), value); }
    }

    public ImGearXMPEnum<ImGearEXIFContrastMode> Contrast
    {
      get { return GetEnum<ImGearEXIFContrastMode>(global::A.ICD.B(1818)); }
      set { SetEnum<ImGearEXIFContrastMode>(global::A.ICD.B(1818), value); }
    }

    public ImGearXMPEnum<ImGearEXIFSaturationMode> Saturation
    {
      get { return GetEnum<ImGearEXIFSaturationMode>(global::A.ICD.B(1835)); }
      set { SetEnum<ImGearEXIFSaturationMode>(global::A.ICD.B(1835), value); }
    }

    public ImGearXMPEnum<ImGearEXIFSharpnessMode> Sharpness
    {
      get { return GetEnum<ImGearEXIFSharpnessMode>(global::A.ICD.B(1856)); }
      set { SetEnum<ImGearEXIFSharpnessMode>(global::A.ICD.B(1856), value); }
    }

    /// <summary>
    /// Read and written through the DeviceSettingDescription helpers, which wrap the BCD path in
    /// ImGearXMPDeviceSettings.
    /// </summary>
    public ImGearXMPDeviceSettings DeviceSettingDescription
    {
      get { return DeviceSettingDescriptionCopy(global::A.ICD.B(1875)); }
      set { DeviceSettingDescriptionSet(global::A.ICD.B(1875), value); }
    }

    public ImGearXMPEnum<ImGearEXIFSubjectDistanceRange> SubjectDistanceRange
    {
      get { return GetEnum<ImGearEXIFSubjectDistanceRange>(global::A.ICD.B(1924)); }
      set { SetEnum<ImGearEXIFSubjectDistanceRange>(global::A.ICD.B(1924), value); }
    }

    public ImGearXMPString ImageUniqueID
    {
      get { return GetString(global::A.ICD.B(1965)); }
      set { SetString(global::A.ICD.B(1965), value); }
    }

    /// <summary>
    /// The GPS version, latitude and longitude are plain strings here, while altitude, speed, track
    /// and bearing values use rationals.
    /// </summary>
    public ImGearXMPString GPSVersionID
    {
      get { return GetString(global::A.ICD.B(1992)); }
      set { SetString(global::A.ICD.B(1992), value); }
    }

    public ImGearXMPString GPSLatitude
    {
      get { return GetString(global::A.ICD.B(2017)); }
      set { SetString(global::A.ICD.B(2017), value); }
    }

    public ImGearXMPString GPSLongitude
    {
      get { return GetString(global::A.ICD.B(2040)); }
      set { SetString(global::A.ICD.B(2040), value); }
    }

    /// <summary>
    /// GPSAltitudeRef and GPSImgDirectionRef are typed enums, but the other GPS reference fields
    /// (GPSSpeedRef, GPSTrackRef, GPSDestBearingRef and GPSDestDistanceRef) are plain strings.
    /// </summary>
    public ImGearXMPEnum<ImGearEXIFGPSAltitudeReference> GPSAltitudeRef
    {
      get { return GetEnum<ImGearEXIFGPSAltitudeReference>(global::A.ICD.B(2065)); }
      set { SetEnum<ImGearEXIFGPSAltitudeReference>(global::A.ICD.B(2065), value); }
    }

    public ImGearXMPRational GPSAltitude
    {
      get { return GetRational(global::A.ICD.B(2094)); }
      set { SetRational(global::A.ICD.B(2094), value); }
    }

    /// <summary>
    /// Read as an ImGearXMPDate like the capture times, not as a string.
    /// </summary>
    public ImGearXMPDate GPSTimeStamp
    {
      get { return GetDate(global::A.ICD.B(2117)); }
      set { SetDate(global::A.ICD.B(2117), value); }
    }

    public ImGearXMPString GPSSatellites
    {
      get { return GetString(global::A.ICD.B(2142)); }
      set { SetString(global::A.ICD.B(2142), value); }
    }

    public ImGearXMPString GPSStatus
    {
      get { return GetString(global::A.ICD.B(2169)); }
      set { SetString(global::A.ICD.B(2169), value); }
    }

    public ImGearXMPString GPSMeasureMode
    {
      get { return GetString(global::A.ICD.B(2188)); }
      set { SetString(global::A.ICD.B(2188), value); }
    }

    /// <summary>
    /// GPSDOP is a single rational, like the other GPS measurements.
    /// </summary>
    public ImGearXMPRational GPSDOP
    {
      get { return GetRational(global::A.ICD.B(2217)); }
      set { SetRational(global::A.ICD.B(2217), value); }
    }

    public ImGearXMPString GPSSpeedRef
    {
      get { return GetString(global::A.ICD.B(2230)); }
      set { SetString(global::A.ICD.B(2230), value); }
    }

    public ImGearXMPRational GPSSpeed
    {
      get { return GetRational(global::A.ICD.B(2253)); }
      set { SetRational(global::A.ICD.B(2253), value); }
    }

    public ImGearXMPString GPSTrackRef
    {
      get { return GetString(global::A.ICD.B(2270)); }
      set { SetString(global::A.ICD.B(2270), value); }
    }

    public ImGearXMPRational GPSTrack
    {
      get { return GetRational(global::A.ICD.B(2293)); }
      set { SetRational(global::A.ICD.B(2293), value); }
    }

    public ImGearXMPEnum<ImGearEXIFGPSDirectionReference> GPSImgDirectionRef
    {
      get { return GetEnum<ImGearEXIFGPSDirectionReference>(global::A.ICD.B(2310)); }
      set { SetEnum<ImGearEXIFGPSDirectionReference>(global::A.ICD.B(2310), value); }
    }

    public ImGearXMPRational GPSImgDirection
    {
      get { return GetRational(global::A.ICD.B(2347)); }
      set { SetRational(global::A.ICD.B(2347), value); }
    }

    public ImGearXMPString GPSMapDatum
    {
      get { return GetString(global::A.ICD.B(2378)); }
      set { SetString(global::A.ICD.B(2378), value); }
    }

    public ImGearXMPString GPSDestLatitude
    {
      get { return GetString(global::A.ICD.B(2387)); }
      set { SetString(global::A.ICD.B(2387), value); }
    }

    public ImGearXMPString GPSDestLongitude
    {
      get { return GetString(global::A.ICD.B(2418)); }
      set { SetString(global::A.ICD.B(2418), value); }
    }

    public ImGearXMPString GPSDestBearingRef
    {
      get { return GetString(global::A.ICD.B(2451)); }
      set { SetString(global::A.ICD.B(2451), value); }
    }

    public ImGearXMPRational GPSDestBearing
    {
      get { return GetRational(global::A.ICD.B(2486)); }
      set { SetRational(global::A.ICD.B(2486), value); }
    }

    public ImGearXMPString GPSDestDistanceRef
    {
      get { return GetString(global::A.ICD.B(2515)); }
      set { SetString(global::A.ICD.B(2515), value); }
    }

    public ImGearXMPRational GPSDestDistance
    {
      get { return GetRational(global::A.ICD.B(2552)); }
      set { SetRational(global::A.ICD.B(2552), value); }
    }

    public ImGearXMPString GPSProcessingMethod
    {
      get { return GetString(global::A.ICD.B(2583)); }
      set { SetString(global::A.ICD.B(2583), value); }
    }

    public ImGearXMPString GPSAreaInformation
    {
      get { return GetString(global::A.ICD.B(2622)); }
      set { SetString(global::A.ICD.B(2622), value); }
    }

    /// <summary>
    /// Closes the GPS group with an enum typed by ImGearEXIFGPSDifferential.
    /// </summary>
    public ImGearXMPEnum<ImGearEXIFGPSDifferential> GPSDifferential
    {
      get { return GetEnum<ImGearEXIFGPSDifferential>(global::A.ICD.B(2659)); }
      set { SetEnum<ImGearEXIFGPSDifferential>(global::A.ICD.B(2659), value); }
    }

    #endregion
  }
}
