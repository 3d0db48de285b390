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
      public ImGearEXIFInteropMetadata() : base( new ImageGear.Core.ImGearMetadataTree( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_InterOp,
                                                                System.Convert.ToInt32(ImageGear.Formats.ImGearEXIFInterOpTagIDs.FORMAT) ) )
      {}

      /// <summary>
      /// Interoperability identification.
      /// </summary>
      public string InteroperabilityIndex
      {
         // Stored as a plain string, with none of the code-to-enum mapping the GPS properties use.
         get { return MetadataTree.GetString( ImageGear.Formats.ImGearEXIFInterOpTagIDs.INTEROPERABILITYINDEX ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_InterOp, ImageGear.Formats.ImGearEXIFInterOpTagIDs.INTEROPERABILITYINDEX, value ); }
      }

      /// <summary>
      /// Stores an ASCII character string that identifies the version of the Interoperability IFD.
      /// </summary>
      public byte[] InteroperabilityVersion
      {
         // The version is exposed as raw bytes even though its content is ASCII text.
         get { return MetadataTree.GetUInt8Array( ImageGear.Formats.ImGearEXIFInterOpTagIDs.INTEROPERABILITYVERSION ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_InterOp, ImageGear.Formats.ImGearEXIFInterOpTagIDs.INTEROPERABILITYVERSION, value ); }
      }

      /// <summary>
      /// In an Interoperability IFD, stores the name of the image file (DCF format) corresponding to the main Exif image..
      /// </summary>
      public string RelatedImageFileFormat
      {
         get { return MetadataTree.GetString( ImageGear.Formats.ImGearEXIFInterOpTagIDs.RELATEDIMAGEFILEFORMAT ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_InterOp, ImageGear.Formats.ImGearEXIFInterOpTagIDs.RELATEDIMAGEFILEFORMAT, value ); }
      }

      /// <summary>
      /// Used in an Interoperability IFD to store the width (number of pixels) of corresponding main Exif image.
      /// </summary>
      public System.Nullable<ushort> RelatedImageWidth
      {
         // Width is limited to the ushort range, so values above 65535 cannot be set through this
         // property.
         get { return MetadataTree.GetUInt16( ImageGear.Formats.ImGearEXIFInterOpTagIDs.RELATEDIMAGEWIDTH ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_InterOp, ImageGear.Formats.ImGearEXIFInterOpTagIDs.RELATEDIMAGEWIDTH, value ); }
      }

      /// <summary>
      /// Used in an Interoperability IFD to store the height (number of lines) of corresponding main Exif image.
      /// </summary>
      public System.Nullable<ushort> RelatedImageLength
      {
         // Height has the same ushort limit as the width.
         get { return MetadataTree.GetUInt16( ImageGear.Formats.ImGearEXIFInterOpTagIDs.RELATEDIMAGELENGTH ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_InterOp, ImageGear.Formats.ImGearEXIFInterOpTagIDs.RELATEDIMAGELENGTH, value ); }
      }
   }
}
