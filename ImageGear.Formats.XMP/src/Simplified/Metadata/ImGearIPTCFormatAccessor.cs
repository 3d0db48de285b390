/*
 * Connects a metadata head to an IPTC metadata view. GetAccessor finds the head's metadata tree
 * through the serializer and keeps an ImGearIPTCMetadata wrapper in that tree's ExtraData.
 * SetAccessor writes the accessor's tree, or null, back to the head, and Format reports the fixed
 * format id that this accessor answers for.
 */
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.IPTC;

namespace ImageGear.Formats.Simplified.Metadata
{
    /// === Internal Stuff ===

    internal class ImGearIPTCFormatAccessor : App.Metadata.IMetadataAccessor
    {
        private const int _iptcFormatId = 1119;

        /// === Accessors ===

        public ImGearFormatMetadata GetAccessor(ImGearMetadataHead head)
        {
            ImGearMetadataTree tree;

            // A head with no child holds no metadata, so the tree lookup is skipped.
            if(head.Child == null)
                return null;

            tree = App.Core.MetadataSerializer.FindMetadataTree(head);
            if(tree != null)
            {
                if(tree.ExtraData == null || !(tree.ExtraData is ImGearIPTCMetadata))
                    tree.ExtraData = new ImGearIPTCMetadata(tree);
                return tree.ExtraData as ImGearIPTCMetadata;
            }
            return null;
        }

        public void SetAccessor(ImGearMetadataHead head, ImGearFormatMetadata accessor)
        {
            ImGearMetadataTree newTree;

            newTree = (accessor != null) ? accessor.MetadataTree : null;
            App.Core.MetadataSerializer.SetMetadataTree(head, newTree);
        }

        public ImGearMetadataFormats Format
        {
            get { return (ImGearMetadataFormats)_iptcFormatId; }
        }
    }
}
