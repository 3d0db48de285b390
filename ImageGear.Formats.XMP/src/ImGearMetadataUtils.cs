using System;
using ImageGear.Formats;

namespace ImageGear.Core
{
    /// <summary>
    /// The namespace registrations of an XMP schema tree, as ImGearXMPFormatMetadata writes them: a Namespace
    /// subtree holding a Prefix leaf and a URI leaf. Written from its callers in ImGearXMPFormatMetadata.
    /// </summary>
    internal static class ImGearMetadataUtils
    {
        /// <summary>
        /// The prefix registered for the URI on the node or on one of its ancestors (nearest first), or null.
        /// </summary>
        internal static string getNameSpacePrefix(ImGearMetadataTree tree, string namespaceURI)
        {
            for (ImGearMetadataNode node = tree; node != null; node = node.Parent)
            {
                ImGearMetadataTree current = node as ImGearMetadataTree;
                if (current == null)
                    continue;
                foreach (object child in current.Children)
                {
                    ImGearMetadataTree registration = child as ImGearMetadataTree;
                    if (registration == null || registration.Tag != (int)ImGearXMPTagIDs.Namespace)
                        continue;
                    if (LeafText(registration, ImGearXMPTagIDs.URI) == namespaceURI)
                        return LeafText(registration, ImGearXMPTagIDs.Prefix);
                }
            }
            return null;
        }

        /// <summary>
        /// The prefix registered on the node itself (the first registration), or the given default.
        /// </summary>
        internal static string getTagName(ImGearMetadataTree tree, string defaultPrefix)
        {
            foreach (object child in tree.Children)
            {
                ImGearMetadataTree registration = child as ImGearMetadataTree;
                if (registration != null && registration.Tag == (int)ImGearXMPTagIDs.Namespace)
                {
                    string prefix = LeafText(registration, ImGearXMPTagIDs.Prefix);
                    if (prefix != null)
                        return prefix;
                }
            }
            return defaultPrefix;
        }

        /// <summary>
        /// Registers the prefix and URI on the node.
        /// </summary>
        internal static void setNameSpace(ImGearMetadataTree tree, string prefix, string namespaceURI)
        {
            ImGearMetadataTree registration = new ImGearMetadataTree(ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Namespace);
            tree.Children.Add(registration);
            registration.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Prefix, prefix, ImGearNativeDataTypes.STRING, false));
            registration.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.URI, namespaceURI, ImGearNativeDataTypes.STRING, false));
        }

        private static string LeafText(ImGearMetadataTree tree, ImGearXMPTagIDs tag)
        {
            ImGearMetadataLeaf leaf = tree.Children.LookUp(tag) as ImGearMetadataLeaf;
            return leaf == null ? null : leaf.Data as string;
        }
    }
}
