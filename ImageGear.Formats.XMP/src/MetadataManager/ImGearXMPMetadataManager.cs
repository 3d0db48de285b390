using ImageGear.Formats;
using ImageGear.Formats.XMP;
using ImageGear.Core;

namespace ImageGear.Formats.MetadataManager
{
	/// <summary>
	/// This class links XMP metadata to a metadata head. It finds the XMP tree and attaches one
	/// ImGearXMPMetadataRoot to it.
	/// </summary>
	internal class ImGearXMPMetadataManager : App.Metadata.IMetadataAccessor
	{
        #region Implementation of IMetadataAccessor

        /// <summary>
        /// This method gets accessor for XMP metadata tree of metadata head.
        /// </summary>
        /// <param name="head">Metadata head.</param>
        /// <returns>Accessor for metadata tree that belongs to specified
        /// metadata head.</returns>
		public ImGearFormatMetadata GetAccessor(ImGearMetadataHead head)
		{
			// A head with no children cannot hold an XMP tree, so null is returned before any
			// lookup.
			if(head.Child == null) return null;
            // Retrieve XMP tree
            ImGearMetadataTree tree = App.Core.XmpCodec.FindXmpTree(head);

            if (tree != null)
            {
                // An accessor of another type is replaced. Otherwise the existing one is reused,
                // so repeated calls return the same object.
                if (tree.ExtraData == null || !(tree.ExtraData is ImGearXMPMetadataRoot))
                {
                    // The accessor wraps the tree directly rather than a copy, so changes made
                    // through it modify the head's tree.
                    tree.ExtraData = new ImGearXMPMetadataRoot(tree);
                }

                return tree.ExtraData as ImGearXMPMetadataRoot;
            }
            else return null;

        }

        /// <summary>
        /// This method adds metadata tree to metadata head.
        /// </summary>
        /// <param name="head">Metadata head.</param>
        /// <param name="accessor">Accessor for metadata tree that belongs to specified
        /// metadata head.</param>
        public void SetAccessor(ImGearMetadataHead head, ImageGear.Formats.ImGearFormatMetadata accessor)
        {
            // A null accessor passes a null tree to SetTree.
            ImGearMetadataTree tree = accessor != null ? accessor.MetadataTree : null;

            App.Core.XmpCodec.SetXmpTree(head, tree);
        }

		/// <summary>
		/// Defines metadata format for this accessor.
		/// </summary>
		public ImGearMetadataFormats Format
		{
			get 
			{ 
				return ImGearMetadataFormats.XMP; 
			}
		}

        #endregion
    }
}
