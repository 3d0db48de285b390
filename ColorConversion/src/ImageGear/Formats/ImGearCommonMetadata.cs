using System;
using ImageGear.Core;

namespace ImageGear.Formats
{
    /// <summary>
    /// Provides access to metadata information of type Common.
    /// </summary>
    public class ImGearCommonMetadata : ImGearFormatMetadata
    {
        #region Constructors

        /// <summary>
        /// Provides access to metadata information of Common format
        /// </summary>
        /// <remarks>
        /// Creates ImGearCommonMetadata with Common format tuples.
        /// </remarks>
        internal ImGearCommonMetadata()
            : base(
                new ImGearMetadataTree((ImGearMetadataFormats)ImGearMetadataFormats.Common,
                Convert.ToInt32(ImGearCommonTagIDs.FORMAT))) // creates tree for common format with format tuple
        { }

        internal ImGearCommonMetadata(ImGearMetadataTree tree)
            : base(tree)
        { }

        #endregion

        #region Properties

        /// <summary>
        /// Gets the compression scheme of the image.
        /// </summary>
        public ImGearCompressions? Compression
        {
            get
            {
                int? value = this.Root.GetInt32(ImGearCommonTagIDs.Compression);
                if (value == null)
                    return null;
                else
                    return (ImGearCompressions)value.Value;
            }
            set
            {
                this.Root.SetInt16((ImGearMetadataFormats)ImGearMetadataFormats.Common, 
                    ImGearCommonTagIDs.Compression, value == null ? null : (int?)value.Value);
            }
        }

        /// <summary>
        /// Gets nad sets number of extra resolution layers in the image (0 for single layer image).
        /// </summary>
		public int? ResolutionLayersCount
		{
			get
			{
				return this.Root.GetInt32(ImGearCommonTagIDs.ResolutionLayersCount);
			}
			set
			{
				this.Root.SetInt16(
					ImGearMetadataFormats.Common,
					ImGearCommonTagIDs.ResolutionLayersCount,
					value);
			}
		}

        /// <summary>
        /// Gets and sets the color profile bytes if they exist for TIFF, JPEG, PNG and PSD files.
        /// </summary>
        public byte[] ColorProfile
        {
            get
            {
                // common part: Tree with tuples
                ImGearMetadataHead head = this.Root.Parent as ImGearMetadataHead;
                ImGearMetadataTree tree = head != null ? head.Child as ImGearMetadataTree : null;
                if (tree == null) return null;

                // depends on format, get know tuple: then if not null and it is byte[], clone and cast.:
                Enum[] colorProfileTupleNames = null;
                switch (tree.Format)
                {
                    case ImGearMetadataFormats.TIF:
                        colorProfileTupleNames = new Enum[]{ ImGearTIFTagIDs.ICC_PROFILE};
                        break;

                    case ImGearMetadataFormats.JPG:
                        colorProfileTupleNames = new Enum[]{ ImGearJPEGTagIDs.APP2, ImGearJPEGTagIDs.ICCPROFILEDATA };
                        break;

                    case ImGearMetadataFormats.PNG:
                        colorProfileTupleNames = new Enum[] { ImGearPNGTagIDs.ICC_PROFILE, ImGearPNGTagIDs.ICCP_DATA };
                        break;

                    case ImGearMetadataFormats.PSD:
                        colorProfileTupleNames = new Enum[] {
                            ImGearPSDTagIDs.PHOTOSHOP_RESOURCES,
                            ImGearPHOTOSHOPTagIDs.ICCProfile, 
                            ImGearPHOTOSHOPTagIDs.SEGMENTDATA
                        };
                        break;
                }

                ImGearMetadataLeaf colorProfileLeaf = colorProfileTupleNames == null ?
                    null : tree.Children.FindNode(colorProfileTupleNames);

                if (colorProfileLeaf != null && colorProfileLeaf.Data is byte[])
                {
                    return (colorProfileLeaf.Data as byte[]).Clone() as byte[];
                }

                return null;
            }
        }
        #endregion
    }
}
