namespace ImageGear.Formats
{
   /// <summary>
   ///   ImGearSimplifiedMetadata class. Use this class to initialize the metadata filters.
   /// </summary>
   public class ImGearSimplifiedMetadata
   {
      private ImGearSimplifiedMetadata()
      {}

      /// <summary>
      /// Initializes the filters and activates the component license.
      /// </summary>
      public static void Initialize()
      {
         // activate the Simplified Metadata component
         ImageGear.Core.ImGearLicense.RequireFeature( ImageGear.Core.ImGearLicenseFeature.FORMATS_METADATA, "Simplified Metadata component" );
         
         // register all filters (the IPTC, XMP and XMP-TIFF accessors of this library)
         ImGearFileFormats.Filters.AddMetadata( new Simplified.Metadata.ImGearIPTCFormatAccessor() );
         // The filters are registered only after the license call. If activation throws, none of
         // them get registered.
         ImGearFileFormats.Filters.AddMetadata( new MetadataFilters.ImGearEXIFMetadataFilter() );
         ImGearFileFormats.Filters.AddMetadata( new MetadataManager.ImGearXMPMetadataManager() );
         ImGearFileFormats.Filters.AddMetadata( new XMP.TIFF.TIFFXMPTraverser() );
      }
   }
}
