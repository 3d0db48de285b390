namespace ImageGear.Formats.EXIF
{
   /// <summary>
   /// ImGearEXIFInteropMetadata class provides access to interoperability metadata.
   /// </summary>
   public class ImGearEXIFInteropMetadata : ImageGear.Formats.ImGearFormatMetadata
   {
      /// <summary>
      /// Wraps an existing interoperability tree. Edits go directly to that tree.
      /// </summary>
      internal ImGearEXIFInteropMetadata( ImageGear.Core.ImGearMetadataTree realTree ) : base( realTree )
      {}

      /// <summary>
      /// Default constructor. Creates a new empty set of metadata.
      /// </summary>
      public ImGearEXIFInteropMetadata() : base( new ImageGear.Core.ImGearMetadataTree( ImageGear.Formats.ImGearMetadataFormats.EXIFInterop,
                                                                System.Convert.ToInt32(ImageGear.Formats.ImGearEXIFInterOpTagIDs.InteroperabilityIFDID) ) )
      {}

      /// <summary>
      /// Interoperability identification.
      /// </summary>
      public string InteroperabilityIndex
      {
         // Stored as a plain string, with none of the code-to-enum mapping the GPS properties use.
         get { return c().a( ImageGear.Formats.ImGearEXIFInterOpTagIDs.InteroperabilityIndex ); }
         set { c().a( ImageGear.Formats.ImGearMetadataFormats.EXIFInterop, ImageGear.Formats.ImGearEXIFInterOpTagIDs.InteroperabilityIndex, value ); }
      }

      /// <summary>
      /// Stores an ASCII character string that identifies the version of the Interoperability IFD.
      /// </summary>
      public byte[] InteroperabilityVersion
      {
         // The version is exposed as raw bytes even though its content is ASCII text.
         get { return c().a( ImageGear.Formats.ImGearEXIFInterOpTagIDs.InteroperabilityVersion ); }
         set { c().a( ImageGear.Formats.ImGearMetadataFormats.EXIFInterop, ImageGear.Formats.ImGearEXIFInterOpTagIDs.InteroperabilityVersion, value ); }
      }

      /// <summary>
      /// In an Interoperability IFD, stores the name of the image file (DCF format) corresponding to the main Exif image..
      /// </summary>
      public string RelatedImageFileFormat
      {
         get { return c().a( ImageGear.Formats.ImGearEXIFInterOpTagIDs.RelatedImageFileFormat ); }
         set { c().a( ImageGear.Formats.ImGearMetadataFormats.EXIFInterop, ImageGear.Formats.ImGearEXIFInterOpTagIDs.RelatedImageFileFormat, value ); }
      }

      /// <summary>
      /// Used in an Interoperability IFD to store the width (number of pixels) of corresponding main Exif image.
      /// </summary>
      public System.Nullable<ushort> RelatedImageWidth
      {
         // Width is limited to the ushort range, so values above 65535 cannot be set through this
         // property.
         get { return c().a( ImageGear.Formats.ImGearEXIFInterOpTagIDs.RelatedImageWidth ); }
         set { c().a( ImageGear.Formats.ImGearMetadataFormats.EXIFInterop, ImageGear.Formats.ImGearEXIFInterOpTagIDs.RelatedImageWidth, value ); }
      }

      /// <summary>
      /// Used in an Interoperability IFD to store the height (number of lines) of corresponding main Exif image.
      /// </summary>
      public System.Nullable<ushort> RelatedImageLength
      {
         // Height has the same ushort limit as the width.
         get { return c().a( ImageGear.Formats.ImGearEXIFInterOpTagIDs.RelatedImageLength ); }
         set { c().a( ImageGear.Formats.ImGearMetadataFormats.EXIFInterop, ImageGear.Formats.ImGearEXIFInterOpTagIDs.RelatedImageLength, value ); }
      }
   }
}
