using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.Formats.XMP.RightsManagement
{
    /// <summary>
    /// Simplified access to the XMP rights-management schema rooted at the namespace held in
    /// _simplifiedRootName.
    /// </summary>
    public class ImGearRightsManagementXMPMetadata : ImGearXMPFormatMetadata
    {
        private const ImGearErrorCodes _treeMismatchError = (ImGearErrorCodes)3;

        /* Internal */

        internal override string NamespaceURI
        {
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

        internal static ImGearRightsManagementXMPMetadata GetSimplifiedRoot(ImGearMetadataTree metadataTree)
        {
            ImGearMetadataTree tChild;

            // The schema record is located by its namespace name among the given tree's children.
            tChild = metadataTree.Children.Find(_simplifiedRootName);
            if(tChild != null)
            {
                // A cached accessor of another type is replaced so the returned value is always of
                // this class.
                if(tChild.SimplifiedAccessor == null || !(tChild.SimplifiedAccessor is ImGearRightsManagementXMPMetadata))
                    tChild.SimplifiedAccessor = new ImGearRightsManagementXMPMetadata(tChild);
                return tChild.SimplifiedAccessor as ImGearRightsManagementXMPMetadata;
            }
            return null;
        }

        internal static void SetSimplifiedRoot(ImGearMetadataTree metadataTree, ImGearRightsManagementXMPMetadata accessor)
        {
            // Reject a tree whose name is not this schema's namespace, since lookups find the
            // record by that name.
            if(accessor != null && ((ImGearMetadataNode)accessor.Tree).Name != _simplifiedRootName)
                ImGearException.ThrowError(_treeMismatchError, "Name of the metadata tree does not match the simplified accessor.");

            /* Remove from head */
            metadataTree.Children.Remove(_simplifiedRootName);

            /* Add XMP Record back to head */
            if(accessor != null)
                metadataTree.Children.Add((ImGearMetadataNode)accessor.Tree);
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
                return GetTextProperty("Certificate");
            }
            set
            {
                SetTree("Certificate", value);
            }
        }

        public ImGearXMPBoolean Marked
        {
            get
            {
                return GetBooleanProperty("Marked");
            }
            set
            {
                SetTree("Marked", value);
            }
        }

        public ImGearXMPString ProperName
        {
            get
            {
                return GetTextProperty("ProperName");
            }
            set
            {
                SetTree("ProperName", value);
            }
        }

        public ImGearXMPLangAlt UsageTerms
        {
            get
            {
                return GetLangAltProperty("UsageTerms");
            }
            set
            {
                SetTree("UsageTerms", value);
            }
        }

        public ImGearXMPString WebStatement
        {
            get
            {
                return GetTextProperty("WebStatement");
            }
            set
            {
                SetTree("WebStatement", value);
            }
        }
    }
}
