/*
 * Exposes the XMP Rights Management schema as typed properties over one child tree of a metadata
 * head, named by the rights namespace URI. GetSimplifiedRoot finds that child and keeps its
 * accessor in ExtraData, and SetSimplifiedRoot swaps the child out. Each property passes its name
 * to a base-class typed getter or to SetValue, giving strings, a boolean Marked flag and
 * language-alternative UsageTerms.
 */
using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.Formats.XMP.RightsManagement
{
    public class ImGearRightsManagementXMPMetadata : ImGearXMPFormatMetadata
    {
        private const ImGearErrorCodes _treeMismatchError = (ImGearErrorCodes)3;

        /* Internal */

        internal override string NamespaceURI
        {
            // The URI is also the child tree's name, and both static methods use it as the lookup
            // key.
            get { return _simplifiedRootName; }
        }

        internal override string DefaultNamespacePrefix
        {
            get { return _namespacePrefix; }
        }

        internal ImGearRightsManagementXMPMetadata(ImGearMetadataTree metadataTree)
            : base(metadataTree)
        {
        }

        /// <summary>
        /// Returns the accessor stored in the child's ExtraData, creating and storing one when it
        /// is missing or of another type, so repeated calls share one instance. Returns null when
        /// the head has no rights child.
        /// </summary>
        internal static ImGearRightsManagementXMPMetadata GetSimplifiedRoot(ImGearMetadataTree metadataTree)
        {
            ImGearMetadataTree tChild;

            tChild = metadataTree.Children.GetTree(_simplifiedRootName);
            if(tChild != null)
            {
                if(tChild.ExtraData == null || !(tChild.ExtraData is ImGearRightsManagementXMPMetadata))
                    tChild.ExtraData = new ImGearRightsManagementXMPMetadata(tChild);
                return tChild.ExtraData as ImGearRightsManagementXMPMetadata;
            }
            return null;
        }

        /// <summary>
        /// An accessor whose tree name differs from the rights URI is rejected before anything
        /// changes. Otherwise the current child is removed by name and the accessor's tree is
        /// added, so a null accessor only removes it.
        /// </summary>
        internal static void SetSimplifiedRoot(ImGearMetadataTree metadataTree, ImGearRightsManagementXMPMetadata accessor)
        {
            if(accessor != null && ((ImGearMetadataNode)accessor.MetadataTree).Name != _simplifiedRootName)
                ImGearException.ThrowError(_treeMismatchError, "Name of the metadata tree does not match the simplified accessor.");

            /* Remove from head */
            metadataTree.Children.Remove(_simplifiedRootName);

            /* Add XMP Record back to head */
            if(accessor != null)
                metadataTree.Children.Add((ImGearMetadataNode)accessor.MetadataTree);
        }

        private static string _simplifiedRootName = "http://ns.adobe.com/xap/1.0/rights/";
        private static string _namespacePrefix = "xmpRights";


        public ImGearRightsManagementXMPMetadata()
        {
        }

        /* Properties */

        public ImGearXMPString Certificate
        {
            get
            {
                return GetString("Certificate");
            }
            set
            {
                SetValue("Certificate", value);
            }
        }

        public ImGearXMPBoolean Marked
        {
            get
            {
                return GetBoolean("Marked");
            }
            set
            {
                SetValue("Marked", value);
            }
        }

        public ImGearXMPString ProperName
        {
            get
            {
                return GetString("ProperName");
            }
            set
            {
                SetValue("ProperName", value);
            }
        }

        public ImGearXMPLangAlt UsageTerms
        {
            get
            {
                // UsageTerms is read as a language alternative through GetLangAlt, unlike the
                // plain strings around it.
                return GetLangAlt("UsageTerms");
            }
            set
            {
                SetValue("UsageTerms", value);
            }
        }

        public ImGearXMPString WebStatement
        {
            get
            {
                return GetString("WebStatement");
            }
            set
            {
                SetValue("WebStatement", value);
            }
        }
    }
}
