using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.IPTC;

namespace ImageGear.Formats.Simplified.Metadata
{
    /// === Internal Stuff ===

    internal class ImGearIPTCFormatAccessor : ImGearMetadataFormatAccessor
    {
        /// <summary>
        /// Numeric id of the IPTC metadata format, cast to ImGearMetadataFormats by the Format
        /// property.
        /// </summary>
        private const int _iptcFormatId = 1119;

        /// === Accessors ===

        public ImGearFormatMetadata GetAccessor(ImGearMetadataHead head)
        {
            ImGearMetadataTree tree;

            // A head with no child holds no record, so there is nothing to wrap.
            if(head.Child == null)
                return null;

            tree = ImGearMetadataAccessHelper.GetSimplifiedRoot(head);
            if(tree != null)
            {
                // The tree caches one accessor; a cached accessor of any other type is replaced so
                // the returned object is always an ImGearIPTCMetadata bound to this tree.
                if(tree.SimplifiedAccessor == null || !(tree.SimplifiedAccessor is ImGearIPTCMetadata))
                    tree.SimplifiedAccessor = new ImGearIPTCMetadata(tree);
                return tree.SimplifiedAccessor as ImGearIPTCMetadata;
            }
            return null;
        }

        public void SetAccessor(ImGearMetadataHead head, ImGearFormatMetadata accessor)
        {
            ImGearMetadataTree newTree;

            // A null accessor passes a null tree, which asks the helper to clear the record from
            // the head.
            newTree = (accessor != null) ? accessor.Tree : null;
            ImGearMetadataAccessHelper.SetSimplifiedRoot(head, newTree);
        }

        public ImGearMetadataFormats Format
        {
            get { return (ImGearMetadataFormats)_iptcFormatId; }
        }
    }
}
