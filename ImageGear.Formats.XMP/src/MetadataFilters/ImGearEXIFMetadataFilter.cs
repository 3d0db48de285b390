namespace ImageGear.Formats.MetadataFilters
{
   internal class ImGearEXIFMetadataFilter : App.Metadata.IMetadataAccessor
   {
      //
      // Gets the accessor for the given head of the metadata tree.
      //
      public ImageGear.Formats.ImGearFormatMetadata GetAccessor( ImageGear.Core.ImGearMetadataHead head ) 
      { 
         // A head with no child has no tree to wrap, so there is nothing to return.
         if ( head.Child == null )
            return null;

         ImageGear.Core.ImGearMetadataTree tree = App.Core.ExifMetadataHandler.GetExifTree( head );
         if ( tree != null)
         {
            // The accessor is cached on the tree and replaced when it is missing or of another
            // type. Later calls then return the same instance.
            if ( tree.ExtraData == null || !( tree.ExtraData is ImageGear.Formats.EXIF.ImGearEXIFMetadata ) )
               tree.ExtraData = new ImageGear.Formats.EXIF.ImGearEXIFMetadata( tree );
            return ( tree.ExtraData as ImageGear.Formats.EXIF.ImGearEXIFMetadata );
         }
         
         return null; 
      }
      //
      // Sets the given accessor as accessor for the given head of the file metadata tree.
      //
      public void  SetAccessor( ImageGear.Core.ImGearMetadataHead head, ImageGear.Formats.ImGearFormatMetadata  accessor ) 
      { 
         // A null accessor passes a null tree, which detaches the metadata from the head.
         ImageGear.Core.ImGearMetadataTree tree = accessor != null ? accessor.MetadataTree : null;
         App.Core.ExifMetadataHandler.SetExifTree( head, tree );
      }
      //
      // Returns the format value of this filter.  
      //
      public ImageGear.Formats.ImGearMetadataFormats Format
      { get { return ImageGear.Formats.ImGearMetadataFormats.EXIF; } }
   }
}
