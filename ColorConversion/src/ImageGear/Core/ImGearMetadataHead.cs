/*
 * Roots a metadata tree. The head owns at most one child node, which holds the format-specific
 * tree, plus a separate common tree that every constructor creates; both are parented to the head.
 * The Child setter keeps each node under a single parent. SetTargetFormat swaps the child for a
 * fresh tree, and the TIFF, EXIF, IPTC, XMP and DICOM properties reach the metadata through
 * providers looked up by format. Clone copies the child and common trees and re-parents both to
 * the copy. FindNode searches only the child tree.
 */
using System;
#pragma warning disable 1591

namespace ImageGear.Core
{
	//------------------------------------------------------------------------------

	/// <summary>
	/// Head of Metadata tree.
	/// </summary>
	public sealed class ImGearMetadataHead : ImGearMetadataNode, ICloneable
	{
		#region Members
		//------------------------------------------------------------------------------
		//	Data.
		//------------------------------------------------------------------------------
		private ImGearMetadataNode m_Child;								// Child node.
		/// <summary>
		/// Created by the parameterless constructor, which the format constructor chains to, so it
		/// is set after either constructor; the Common property wraps it.
		/// </summary>
		private ImGearMetadataTree m_Common;							// Common Metadata.
		#endregion // Members

		#region Construction and Destruction
		//------------------------------------------------------------------------------
		/// <summary>
		/// Initializes a new instance of the ImGearMetadataHead class with the specified metadata format.
		/// </summary>
		/// <param name="format">
		/// Format of the metadata.
		/// </param>
		public ImGearMetadataHead(ImageGear.Formats.ImGearMetadataFormats format)
			: this()
		{
			// The chained parameterless constructor runs first, so the common tree already exists
			// when Format is stored.
			Format = format;
		}

		/// <summary>
		/// Initializes a new instance of the ImGearMetadataHead class.
		/// </summary>
		public ImGearMetadataHead()
		{
			// The common tree always uses the Common format with type 0, and its parent link is
			// set through the base ImGearMetadataNode type.
			m_Common = new ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.Common, 0);
			((ImGearMetadataNode)m_Common).SetParent(this);
		}
		#endregion // Construction and Destruction

		#region Properties
		//------------------------------------------------------------------------------
		/// <summary>
		/// Child node.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public ImGearMetadataNode Child
		{
			get
			{
				return m_Child;
			}
			set
			{
				// Assigning null detaches the current child by clearing its parent link, which
				// lets that node be attached elsewhere.
				if (value == null)
				{
					if (m_Child != null)
					{
						m_Child.ClearParent();
					}
					m_Child = null;
					return;
				}
				// A node already attached to any parent is rejected with OWNER_ALREADY_ASSIGNED
				// instead of being moved, so callers must detach it first.
				if (value.Parent != null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.OWNER_ALREADY_ASSIGNED,
						"Metadata node is already attached.");
				}
				// Heads cannot nest: a head is refused as another head's child with INVALID_TYPE.
				if (value is ImGearMetadataHead)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE,
						"Metadata head can not be set as a child node.");
				}
				// The replaced child gets its parent link cleared before the new value is stored
				// and parented here.
				if (m_Child != null)
				{
					m_Child.ClearParent();
				}
				m_Child = value;
				value.SetParent(this);
			}
		}
		#endregion // Properties

		#region Methods
		//------------------------------------------------------------------------------
		/// <summary>
		/// Returns a deep copy of metadata node.
		/// </summary>
		/// <returns>
		/// Returns a deep copy of metadata node.
		/// </returns>
		public override ImGearMetadataNode Clone()
		{
			// A head without a child clones to null; otherwise the copy gets deep copies of both
			// trees.
			if (m_Child != null)
			{
				ImGearMetadataHead copy = new ImGearMetadataHead(this.Format);
				// The field is written directly, skipping the setter's checks, and the next line
				// sets the parent link that the setter would otherwise set.
				copy.m_Child = m_Child.Clone();
				copy.m_Child.SetParent(copy);
				// The copy's constructor already built an empty common tree; that tree is replaced
				// with a clone of this head's common tree so its contents carry over.
				if (m_Common != null)
				{
					copy.m_Common = (ImGearMetadataTree)m_Common.Clone();
					((ImGearMetadataNode)copy.m_Common).SetParent(copy);
				}
				copy.Tag = Tag;
				copy.Format = Format;
				return copy;
			}
			return null;
		}

        public ImageGear.Formats.ImGearFormats GetTargetFormat()
		{
			// With no child the result is UNKNOWN. Otherwise the cast keeps the underlying number,
			// so it yields the ImGearFormats member with the same value as the child's metadata
			// format.
			if (Child == null)
				return ImageGear.Formats.ImGearFormats.UNKNOWN;
			return (ImageGear.Formats.ImGearFormats)Child.Format;
		}

        public void SetTargetFormat(ImageGear.Formats.ImGearFormats format)
		{
			// When the child already has this format, the method returns early and the existing
			// tree and its contents are kept.
			if ( Child != null && Child.Format == (ImageGear.Formats.ImGearMetadataFormats)format)
				return;
			int type;
			// Each listed format maps to an integer that is passed to the new tree. IMR, UNKNOWN,
			// PS, PDF and HDPHOTO get 0, as does any format not listed, and MODCA and ICA both get
			// 6.
			switch (format)
			{
                case ImageGear.Formats.ImGearFormats.NCR: type = 34; break;
                case ImageGear.Formats.ImGearFormats.KFX: type = 32; break;
                case ImageGear.Formats.ImGearFormats.IMT: type = 31; break;
                case ImageGear.Formats.ImGearFormats.IMR: type = 0; break;
                case ImageGear.Formats.ImGearFormats.BTR: type = 29; break;
                case ImageGear.Formats.ImGearFormats.CAL: type = 2; break;
                case ImageGear.Formats.ImGearFormats.BMP: type = 1; break;
                case ImageGear.Formats.ImGearFormats.UNKNOWN: type = 0; break;
                case ImageGear.Formats.ImGearFormats.LV: type = 33; break;
                case ImageGear.Formats.ImGearFormats.JPX: type = 47; break;
                case ImageGear.Formats.ImGearFormats.JPG: type = 46; break;
                case ImageGear.Formats.ImGearFormats.JP2: type = 45; break;
                case ImageGear.Formats.ImGearFormats.GIF: type = 5; break;
                case ImageGear.Formats.ImGearFormats.DCX: type = 4; break;
                case ImageGear.Formats.ImGearFormats.CLP: type = 3; break;
                case ImageGear.Formats.ImGearFormats.MJ2: type = 28; break;
                case ImageGear.Formats.ImGearFormats.XPM: type = 44; break;
                case ImageGear.Formats.ImGearFormats.XBM: type = 43; break;
                case ImageGear.Formats.ImGearFormats.IMG: type = 42; break;
                case ImageGear.Formats.ImGearFormats.XWD: type = 41; break;
                case ImageGear.Formats.ImGearFormats.WBMP: type = 40; break;
                case ImageGear.Formats.ImGearFormats.WPG: type = 39; break;
                case ImageGear.Formats.ImGearFormats.RAS: type = 38; break;
                case ImageGear.Formats.ImGearFormats.IFF: type = 37; break;
                case ImageGear.Formats.ImGearFormats.GEM: type = 36; break;
                case ImageGear.Formats.ImGearFormats.CUT: type = 35; break;
                case ImageGear.Formats.ImGearFormats.ICO: type = 26; break;
                case ImageGear.Formats.ImGearFormats.TIF: type = 20; break;
                case ImageGear.Formats.ImGearFormats.TGA: type = 19; break;
                case ImageGear.Formats.ImGearFormats.SGI: type = 18; break;
                case ImageGear.Formats.ImGearFormats.SCI: type = 17; break;
                case ImageGear.Formats.ImGearFormats.PSD: type = 16; break;
                case ImageGear.Formats.ImGearFormats.PS: type = 0; break;
                case ImageGear.Formats.ImGearFormats.PNG: type = 14; break;
                case ImageGear.Formats.ImGearFormats.PDF: type = 0; break;
                case ImageGear.Formats.ImGearFormats.PCX: type = 12; break;
                case ImageGear.Formats.ImGearFormats.PCD: type = 11; break;
                case ImageGear.Formats.ImGearFormats.PBM: type = 10; break;
                case ImageGear.Formats.ImGearFormats.MSP: type = 9; break;
                case ImageGear.Formats.ImGearFormats.HDPHOTO: type = 0; break;
                case ImageGear.Formats.ImGearFormats.DICOM: type = 48; break;
                case ImageGear.Formats.ImGearFormats.PTOCA: type = 8; break;
                case ImageGear.Formats.ImGearFormats.MODCA: type = 6; break;
                case ImageGear.Formats.ImGearFormats.ICA: type = 6; break;
					default: type = 0; break;
			}
			// Assigning through Child detaches the previous tree and parents the new one, so the
			// old format metadata leaves this head.
			Child = new ImGearMetadataTree((ImageGear.Formats.ImGearMetadataFormats)format, type);
		}
		#endregion // Methods

		#region Accessors
		//------------------------------------------------------------------------------
		/// <summary>
		/// Simplified Metadata Accessor for Metadata TIFF.
		/// </summary>
		[System.ComponentModel.EditorAttribute(typeof(MetadataAccessorEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public ImageGear.Formats.ImGearFormatMetadata TIFF
		{
			get
			{
				// Each accessor property forwards to GetAccessor or SetAccessor with its own
				// metadata format key.
				return GetAccessor(ImageGear.Formats.ImGearMetadataFormats.TIF);
			}
			set
			{
				SetAccessor(ImageGear.Formats.ImGearMetadataFormats.TIF, value);
			}
		}

		/// <summary>
		/// Simplified Metadata Accessor for Metadata EXIF.
		/// </summary>
		[System.ComponentModel.EditorAttribute(typeof(MetadataAccessorEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public ImageGear.Formats.ImGearFormatMetadata EXIF
		{
			get
			{
				return GetAccessor(ImageGear.Formats.ImGearMetadataFormats.EXIF);
			}
			set
			{
				SetAccessor(ImageGear.Formats.ImGearMetadataFormats.EXIF, value);
			}
		}

		/// <summary>
		/// Simplified Metadata Accessor for Metadata IPTC.
		/// </summary>
		[System.ComponentModel.EditorAttribute(typeof(MetadataAccessorEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public ImageGear.Formats.ImGearFormatMetadata IPTC
		{
			get
			{
				return GetAccessor(ImageGear.Formats.ImGearMetadataFormats.IPTC);
			}
			set
			{
				SetAccessor(ImageGear.Formats.ImGearMetadataFormats.IPTC, value);
			}
		}

		/// <summary>
		/// Simplified Metadata Accessor for Metadata XMP.
		/// </summary>
		[System.ComponentModel.EditorAttribute(typeof(MetadataAccessorEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public ImageGear.Formats.ImGearFormatMetadata XMP
		{
			get
			{
				return GetAccessor(ImageGear.Formats.ImGearMetadataFormats.XMP);
			}
			set
			{
				SetAccessor(ImageGear.Formats.ImGearMetadataFormats.XMP, value);
			}
		}

		/// <summary>
		/// Simplified Metadata Accessor for Metadata DICOM.
		/// </summary>
		[System.ComponentModel.EditorAttribute(typeof(MetadataAccessorEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public ImageGear.Formats.ImGearFormatMetadata DICOM
		{
			get
			{
				return GetAccessor(ImageGear.Formats.ImGearMetadataFormats.DICOM);
			}
			set
			{
				SetAccessor(ImageGear.Formats.ImGearMetadataFormats.DICOM, value);
			}
		}
			
		public ImageGear.Formats.ImGearFormatMetadata GetAccessor(ImageGear.Formats.ImGearMetadataFormats metadataFormat)
		{
			// The provider is looked up on every call from the shared filter registry. When none
			// is registered for the format, CANT_FIND_FORMAT is raised; otherwise the provider
			// builds the accessor from this head.
			App.Metadata.IMetadataAccessor filter_provider = ImageGear.Formats.ImGearFileFormats.Filters.GetFilterProvider( metadataFormat );
			if (filter_provider == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.CANT_FIND_FORMAT, "Simplified Metadata Accessor is not loaded.");
			}
			return filter_provider.GetAccessor(this);
		}
		public void SetAccessor(ImageGear.Formats.ImGearMetadataFormats metadataFormat, ImageGear.Formats.ImGearFormatMetadata accessor)
		{
			// The setter repeats the getter's lookup and error, then lets the provider apply the
			// accessor to this head.
			App.Metadata.IMetadataAccessor filter_provider = ImageGear.Formats.ImGearFileFormats.Filters.GetFilterProvider(metadataFormat);
			if (filter_provider == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.CANT_FIND_FORMAT, "Simplified Metadata Accessor is not loaded.");
			}
			filter_provider.SetAccessor(this, accessor);
		}

		/// <summary>
		/// Simplified Metadata Accessor for Metadata Common.
		/// </summary>
		[System.ComponentModel.EditorAttribute(typeof(MetadataAccessorEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public ImageGear.Formats.ImGearCommonMetadata Common
		{
			get
			{
				if (m_Common == null)
					return null;

				ImGearMetadataTree metadata = m_Common;
				if (metadata == null)
					return null;
				// The ImGearCommonMetadata wrapper is created on first read and cached in the
				// common tree's ExtraData. ExtraData of any other type is replaced, so later reads
				// return the same wrapper object.
				if (metadata.ExtraData == null || !(metadata.ExtraData is ImageGear.Formats.ImGearCommonMetadata))
					metadata.ExtraData = new ImageGear.Formats.ImGearCommonMetadata(metadata);
				return metadata.ExtraData as ImageGear.Formats.ImGearCommonMetadata;
			}
		}

		#endregion // Accessors

		#region Internal Methods
		//------------------------------------------------------------------------------
		//------------------------------------------------------------------------------
		internal ImGearMetadataNode FindNode(System.Enum[] keys)
		{
			// Keys are resolved only within the child tree's Children, not the common tree. With
			// no child, or a child that is not an ImGearMetadataTree, tree is null and the next
			// line throws NullReferenceException.
			ImGearMetadataTree tree = Child as ImGearMetadataTree;
			return tree.Children.LookUp(keys);
		}

		#endregion // Internal Methods
	} // ImGearMetadataHead
} // ImageGear.Core
