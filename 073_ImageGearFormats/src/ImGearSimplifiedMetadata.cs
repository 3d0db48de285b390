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
         ImageGear.Core.ImGearLicense.a( ImageGear.Core.ImGearLicenseFeature.SimplifiedMetadata, "Simplified Metadata component" );
         
         // register all filters
         ImGearFileFormats.Filters.a( new b.a() );
         // The filters are registered only after the license call. If activation throws, none of
         // them get registered.
         ImGearFileFormats.Filters.a( new MetadataFilters.ImGearEXIFMetadataFilter() );
         ImGearFileFormats.Filters.a( new a.j() );
         ImGearFileFormats.Filters.a( new d.a() );
      }
   }
}
