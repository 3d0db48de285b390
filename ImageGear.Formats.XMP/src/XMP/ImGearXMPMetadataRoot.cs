using System;

using ImageGear.Core;

using ImageGear.Formats.XMP.AdobePDF;
using ImageGear.Formats.XMP.Basic;
using ImageGear.Formats.XMP.BasicJobTicket;
using ImageGear.Formats.XMP.CameraRaw;
using ImageGear.Formats.XMP.DublinCore;
using ImageGear.Formats.XMP.DynamicMedia;
using ImageGear.Formats.XMP.IPTC;
using ImageGear.Formats.XMP.MediaManagement;
using ImageGear.Formats.XMP.EXIF;
using ImageGear.Formats.XMP.EXIFAux;
using ImageGear.Formats.XMP.PagedText;
using ImageGear.Formats.XMP.Photoshop;
using ImageGear.Formats.XMP.RightsManagement;
using ImageGear.Formats.XMP.TIFF;

namespace ImageGear.Formats.XMP
{
	/// <summary>
	/// This class access XMP metadata on root level. It provides classes
	/// that represent all standard XMP namespaces.
	/// </summary>
	public class ImGearXMPMetadataRoot : ImageGear.Formats.ImGearFormatMetadata
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public ImGearXMPMetadataRoot() : 
			base(new ImGearMetadataTree(ImGearMetadataFormats.XMP, 
				Convert.ToInt32(ImGearXMPTagIDs.FORMAT))) { }
        #region Metadata shortcuts

        /// <summary>
		/// Basic namespace. Defines basic properties applied to entire file.
        /// </summary>
        public ImGearBasicXMPMetadata Basic
		{
			// Every namespace property reads through Parse on this root's MetadataTree and writes
			// through Set on the same tree. Nothing is cached in this class, so the tree is the
			// only state.
			get { return ImGearBasicXMPMetadata.GetSimplifiedRoot(this.MetadataTree); }
            // The setter hands the value to Set. An object returned by the getter is stored into
            // the tree only through this call.
            set { ImGearBasicXMPMetadata.SetSimplifiedRoot(this.MetadataTree, value); }
		}


        /// <summary>
        /// Dublic Core namespace. Cover general document properties such as title, subject, creator, etc.
        /// </summary>
        public ImGearDublinCoreXMPMetadata DublinCore
        {
			// Reads and writes for this namespace go straight through the shared MetadataTree.
			get { return ImGearDublinCoreXMPMetadata.Create(this.MetadataTree); }
            set { ImGearDublinCoreXMPMetadata.Set(this.MetadataTree, value); }
        }


        /// <summary>
        /// AdobePDF namespace.
        /// </summary>
        public ImGearAdobePDFXMPMetadata AdobePDF
        {
			get { return ImGearAdobePDFXMPMetadata.Parse(this.MetadataTree); }
            set { ImGearAdobePDFXMPMetadata.Set(this.MetadataTree, value); }
        }


        /// <summary>
        /// CameraRaw metadata.
        /// </summary>
        public ImGearCameraRawXMPMetadata CameraRaw
        {
			get { return ImGearCameraRawXMPMetadata.Parse(this.MetadataTree); }
            set { ImGearCameraRawXMPMetadata.Set(this.MetadataTree, value); }
        }


        /// <summary>
        /// Rights Management namespace.
        /// </summary>
        public ImGearRightsManagementXMPMetadata RightsManagement
        {
			get 
			{ 
				// Reads and writes for this namespace go straight through the shared MetadataTree.
				return ImGearRightsManagementXMPMetadata.GetSimplifiedRoot(this.MetadataTree); 
			}
            set 
            { 
                ImGearRightsManagementXMPMetadata.SetSimplifiedRoot(this.MetadataTree, value); 
            }
        }


        /// <summary>
        /// Basic Job Ticket namespace.
        /// </summary>
        public ImGearBasicJobTicketXMPMetadata BasicJobTicket
        {
			get 
			{ 
				return ImGearBasicJobTicketXMPMetadata.GetFromRoot(this.MetadataTree); 
			}
            set 
            { 
                ImGearBasicJobTicketXMPMetadata.SetInRoot(this.MetadataTree, value); 
            }
        }


        /// <summary>
        /// Media Management namespace.
        /// </summary>
        public ImGearMediaManagementXMPMetadata MediaManagement
        {
			get 
			{ 
				return ImGearMediaManagementXMPMetadata.Parse(this.MetadataTree); 
			}
            set 
            { 
                ImGearMediaManagementXMPMetadata.Set(this.MetadataTree, value); 
            }
        }


        /// <summary>
        /// Dynamic Media namespace.
        /// </summary>
        public ImGearDynamicMediaXMPMetadata DynamicMedia
        {
			get 
			{ 
				return ImGearDynamicMediaXMPMetadata.From(this.MetadataTree); 
			}
            set 
            { 
                ImGearDynamicMediaXMPMetadata.Assign(this.MetadataTree, value); 
            }
        }


        /// <summary>
        /// Photoshop namespace.
        /// </summary>
        public ImGearPhotoshopXMPMetadata Photoshop
        {
			get 
			{ 
				return ImGearPhotoshopXMPMetadata.GetFromRoot(this.MetadataTree); 
			}
            set 
            { 
                ImGearPhotoshopXMPMetadata.SetInRoot(this.MetadataTree, value); 
            }
        }


		/// <summary>
		/// TIFF namespace.
		/// </summary>
		public ImGearTIFFXMPMetadata TIFF
		{
			get 
			{ 
				// Reads and writes for this namespace go straight through the shared MetadataTree.
				return ImGearTIFFXMPMetadata.Parse(this.MetadataTree);
			}
			set 
			{ 
				ImGearTIFFXMPMetadata.Set(this.MetadataTree, value); 
			}
		}


        /// <summary>
        /// EXIF namespace.
        /// </summary>
        public ImGearEXIFXMPMetadata EXIF
        {
			get 
			{ 
				// Reads and writes for this namespace go straight through the shared MetadataTree.
				return ImGearEXIFXMPMetadata.FromRootMetadataTree(this.MetadataTree);
			}
			set 
			{ 
				ImGearEXIFXMPMetadata.SetRootMetadataTree(this.MetadataTree, value); 
			}
		}


		/// <summary>
		/// EXIF Auxiliary namespace.
		/// </summary>
		public ImGearEXIFAuxXMPMetadata EXIFAux
		{
			get 
			{
				return ImGearEXIFAuxXMPMetadata.GetFromRoot(this.MetadataTree);
			}
			set 
			{ 
				ImGearEXIFAuxXMPMetadata.SetInRoot(this.MetadataTree, value); 
			}
		}


        /// <summary>
        /// Paged Text namespace.
        /// </summary>
        public ImGearPagedTextXMPMetadata PagedText
        {
			get 
			{ 
				return ImGearPagedTextXMPMetadata.GetPagedTextXMPMetadata(this.MetadataTree); 
			}
            set 
            { 
                ImGearPagedTextXMPMetadata.SetPagedTextXMPMetadata(this.MetadataTree, value); 
            }
        }


        /// <summary>
        /// IPTC4 namespace.
        /// </summary>
		public ImGearIPTC4XMPCoreMetadata IPTC
        {
			get 
			{ 
				// Reads and writes for this namespace go straight through the shared MetadataTree.
				return ImGearIPTC4XMPCoreMetadata.From(this.MetadataTree); 
			}
            set 
            { 
                ImGearIPTC4XMPCoreMetadata.Assign(this.MetadataTree, value); 
            }
        }

        #endregion

		/// <summary>
		/// This internal constructor serves for delayed initialization.
		/// </summary>
		/// <param name="tree">Metadata tree.</param>
		internal ImGearXMPMetadataRoot(ImGearMetadataTree tree)
			:
			base(tree) { }
	

		/// <summary>
		/// This internal method clones current accessor object.
		/// </summary>
		/// <returns>New accessor object that is the copy of the original one.</returns>
		internal override ImGearFormatMetadata CloneMetadata() 
		{
			// Clone is called through ImGearMetadataNode, and the result is cast back with "as".
			// If the clone is not an ImGearMetadataTree, the new accessor gets a null tree. The
			// copy shares no nodes with the original.
			ImGearXMPMetadataRoot newAccessor = 
				new ImGearXMPMetadataRoot(((ImGearMetadataNode)this.MetadataTree).Clone() as ImGearMetadataTree);
			return newAccessor;
		}
	}
}
