using System;
using App.Metadata;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;
using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// Retrieves Exif makernote tag from AET file and builds ImGearMetadataTree for it
	/// </summary>
	partial class MakerNoteParser
{
		#region Class constants
		/// <summary>
		/// Size of one IFD entry: tag, type, count and value or offset. FixEntries uses it to find
		/// where entry values may begin.
		/// </summary>
		private const int MAKER_ENTRY_SIZE = 12;
		private const int MAKER_TIF_HEADER_SIZE = 8;
		private ImGearMetadataTree m_makerNoteTree, m_IFDTree;
		private byte []m_prefix;
		private int m_iTifHeaderOffset;
		private int m_iMakerNoteDataOffset;
		private int m_iOffsetToNextIFDPrefixed;
		private EndianStream iS_;

		/// <summary>
		/// Byte order of the caller's stream on entry; the constructor puts it back at the end,
		/// because parsing may switch the order.
		/// </summary>
		private IGByteOrder m_byteOrder;
		private MakerNoteSignatureRecord m_headerRecord;
		private byte[] m_makerNoteData;
		#endregion

		#region Helper methods

		/// <summary>
		/// Order of children is fixed: type, then prefix if any, then raw entry bytes, then the
		/// parsed IFD subtree. The subtree is added only when the type is still known and the IFD
		/// gave at least one child.
		/// </summary>
		private void BuildMetadataTree()
		{
			// build Makernote tag
			m_makerNoteTree.
				Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)IGMetadataFormats.EXIF_MAKER_NOTE, (int)ExifTags.MAKER_NOTE_TYPE,
					m_headerRecord.Type, ImGearNativeDataTypes.INT32, true));
			if (m_prefix != null)	
			{
				// we have IFD prefix
				m_makerNoteTree.
					Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)IGMetadataFormats.EXIF_MAKER_NOTE, (int)ExifTags.MAKER_NOTE_PREFIX, 
						m_prefix, ImGearNativeDataTypes.UINT8, true));
			}
			// build entries info
			m_makerNoteTree.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)IGMetadataFormats.EXIF_MAKER_NOTE, (int)ExifTags.MAKER_NOTE_ENTRIES,
							m_makerNoteData, ImGearNativeDataTypes.UINT8, true));
		
			// build tree defined by IFD
			if (m_headerRecord.Type != MakerNoteType.UNKNOWN && m_IFDTree != null && m_IFDTree.Children.Count > 0)
				m_makerNoteTree.Children.Add(m_IFDTree);
		}

		#endregion

		#region Properties
		public ImGearMetadataTree MakerNoteTree
		{
			get
			{
				return m_makerNoteTree;
			}
		}
		/// <summary>
		/// Absolute offset of the TIFF header that the makernote's own offsets are relative to.
		/// Example: a TIF_HEADER_PREFIXED note at data offset 100 with a 10-byte prefix and a tag
		/// header offset of 0 gives 110.
		/// </summary>
		public int TifHeaderOffset
		{
			get
			{
				int iTifHeaderOffset = 0;
				switch(m_headerRecord.Type)
				{
					case MakerNoteType.TIF_HEADER_PREFIXED:
						iTifHeaderOffset = m_iMakerNoteDataOffset + m_iTifHeaderOffset + m_headerRecord.PrefixLehgth;
						break;
					case MakerNoteType.IFD_PREFIXED_OFFSET_II:
						iTifHeaderOffset = m_iMakerNoteDataOffset + m_iTifHeaderOffset;
						break;
					case MakerNoteType.UNKNOWN:
					case MakerNoteType.IFD:
					case MakerNoteType.IFD_PREFIXED:
						iTifHeaderOffset = m_iTifHeaderOffset;
						break;
				}
				return iTifHeaderOffset;
			}
		}
		/// <summary>
		/// Where the IFD starts. For IFD_PREFIXED it is the data offset plus the prefix, e.g. 100 +
		/// 8 = 108. For the two header-carrying types it is the offset read from the note itself.
		/// </summary>
		public int IFDStartOffset
		{
			get
			{
				int	iIFDStartOffset = 0;
				switch(m_headerRecord.Type)
				{
					case MakerNoteType.TIF_HEADER_PREFIXED:
						iIFDStartOffset = m_iOffsetToNextIFDPrefixed;
						break;
					case MakerNoteType.IFD_PREFIXED:
						iIFDStartOffset = m_iMakerNoteDataOffset + m_headerRecord.PrefixLehgth;
						break;
					case MakerNoteType.IFD_PREFIXED_OFFSET_II:
						iIFDStartOffset = m_iOffsetToNextIFDPrefixed;
						break;
					case MakerNoteType.UNKNOWN:
					case MakerNoteType.IFD:
						iIFDStartOffset = m_iMakerNoteDataOffset;
						break;
				}
				return iIFDStartOffset;
			}
		}
		#endregion

		/// <summary>
		/// MakerNote retirever 
		/// </summary>
		/// <param name="Data">Array of MakerNote Exif tag data</param>
		/// <param name="stream">File stream used for reading of the MakerNote.</param>
		/// <param name="MakerNoteDataOffset">Offset of the beginning of MakerNote data</param>
		/// <param name="TIFFHeaderOffset">Offset of the beginning of the TIFF header of the MakerNote.</param>
		public MakerNoteParser(object Data, EndianStream stream, int MakerNoteDataOffset, int TIFFHeaderOffset)
		{
			// assume we don't know anything about MakerNote type
			m_headerRecord = MakerNoteSignatureTable.SignatureRecords[MakerNoteSignatureTable.SignatureRecords.Length-1]; // unknown record

			// The record starts as the last table entry (plain IFD, unknown maker). It stays that
			// way when the data is not a byte array or is 12 bytes or shorter.
			m_makerNoteTree = new ImGearMetadataTree((ImGearMetadataFormats)IGMetadataFormats.EXIF_MAKER_NOTE, (int)IGMetadataFormats.EXIF_MAKER_NOTE);
			m_iMakerNoteDataOffset = MakerNoteDataOffset;
			iS_ = stream;
			m_byteOrder = stream.ByteOrder;
			m_iTifHeaderOffset = TIFFHeaderOffset;

			// process
			MetadataHelper(Data);

			BuildMetadataTree();
			// Restores the byte order saved at the start, since ParseIFDHeader and the Fuji branch
			// change it.
			iS_.ByteOrder = m_byteOrder;
		}

		/// <summary>
		/// Input must point to the beginning of an IFD
		/// </summary>
		/// <param name="iHeaderLength">The IFD Header length that vary across camera makers</param>
		void FixEntries(int iHeaderLength)
		{
			// An IFD is a 2-byte count followed by 12-byte entries. Values larger than 4 bytes
			// must lie after it. For example, 5 entries give 62 bytes.
			int iIFDSize = 2 + MAKER_ENTRY_SIZE * m_IFD.Entries.Length;
			int iValueOffset = IFDStartOffset + iIFDSize;

			// readable data ends at (IFDStartOffset + iHeaderLength)
			int iMakerReadableDataBegin = IFDStartOffset + iHeaderLength;
			
			// Start fixing entries
			int nInitialEntriesCount = m_IFD.Entries.Length;

			for (int i = 0; i < m_IFD.Entries.Length; i++)
			{
				// The first entry is never checked, and neither are values of 4 bytes or less,
				// which sit inline in the entry.
				if (m_IFD.Entries[i].ValueSize > 4 && i > 0)
				{
					// check pointers of entries
					if (m_IFD.Entries[i].Value < iValueOffset || m_IFD.Entries[i].Value + m_IFD.Entries[i].ValueSize > iMakerReadableDataBegin)
					{
						// entry value is not in valid range
						// remove entry from list of entries
						m_IFD.RemoveEntry(i);
						// RemoveEntry shrinks the array, so the index steps back so that the entry
						// moved into slot i is not skipped.
						i--;
					}
				}
			}
			// in case we remove an entry that is not related to this header i.e. bogus entry
			// assume this header is not OK
			if (nInitialEntriesCount != m_IFD.Entries.Length && m_IFD.Entries.Length < 10)
			{
				// Dropping entries from a short IFD (fewer than 10 left) is taken as proof that
				// the signature match was wrong.
				m_headerRecord.Type = MakerNoteType.UNKNOWN;
			}
		}

		ImGearMetadataFormats GetMakerNoteIFDFormat()
		{
			ImGearMetadataFormats format;

			switch(m_headerRecord.MakerID)
			{
				case MakerNoteIDs.OLYMPUS:
				case MakerNoteIDs.OLYMPUS_Ver3:
					format = (ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD; break;
				case MakerNoteIDs.PENTAX:
					format = (ImGearMetadataFormats)IGMetadataFormats.PENTAX_MN_IFD; break;				
				case MakerNoteIDs.BELLERIOType1:
					format = (ImGearMetadataFormats)IGMetadataFormats.BELLERIO_MN_IFD_TYPE1; break;
				case MakerNoteIDs.BELLERIOType2:
					format = (ImGearMetadataFormats)IGMetadataFormats.BELLERIO_MN_IFD_TYPE2; break;
				case MakerNoteIDs.FUJI:
					format = (ImGearMetadataFormats)IGMetadataFormats.FUJI_MN_IFD; break;
				default:
					format = (ImGearMetadataFormats)IGMetadataFormats.EXIF_MAKER_NOTE_IFD;
					break;
			}
			
			return format;
		}

		/// <summary>
		/// Reads the IFD at TifHeaderOffset. Any IOException, or a short IFD whose stored count
		/// differs from the entries actually kept, marks the note UNKNOWN so that no subtree is
		/// attached.
		/// </summary>
		void MetadataHelper(EndianStream stream)
		{
			ImGearMetadataFormats imgearMakerNoteIFDFormat = GetMakerNoteIFDFormat();

			m_IFD = new TiffCodec.TiffIfd(TifHeaderOffset, imgearMakerNoteIFDFormat);

			try
			{
				m_IFD.Read(stream);

				if (m_headerRecord.DataInsideMakerNote)
				{
					// Canon and Olympus tend to mangle Exif MakerNote entries 
					// when their MakerNote headers and formats vary across models.
					// Since this IFD header is a constant thing, we could check for offsets' validity
					// and then exclude improper entries from IFD namespace
					FixEntries((int)stream.Length);
				}

				if (m_headerRecord.Type != MakerNoteType.UNKNOWN)
				{
					// olympus moves stream position to certafin point
					// so we have to ensure right positioning
					if(m_headerRecord.MakerID ==MakerNoteIDs.OLYMPUS_Ver3)
					{
						// OLYMPUS_Ver3 reads its values from the note's own buffer. Other makers
						// read from the file stream, moved to the buffer's current position.
						m_IFDTree = m_IFD.ReadData(stream);
					}
					else
					{
						iS_.Position = stream.Position;
						m_IFDTree = m_IFD.ReadData(iS_);
					}

					// The subtree is retagged so it sits under the maker note format rather than
					// the maker-specific IFD format.
					m_IFDTree.Tag = (int)ExifTags.MAKER_NOTE_IFD; 
					m_IFDTree.Format = (ImGearMetadataFormats)IGMetadataFormats.EXIF_MAKER_NOTE;
				}
			}
			catch (IOException)
			{
				m_headerRecord.Type = MakerNoteType.UNKNOWN;
			}

			if (m_headerRecord.Type != MakerNoteType.UNKNOWN && m_IFD.Entries != null && m_IFD.Entries.Length != m_IFD.EntryCount && m_IFD.EntryCount < 10)
			{
				m_headerRecord.Type = MakerNoteType.UNKNOWN;
			}
		}

		/// <summary>
		/// Parses an embedded TIFF header: a 2-byte byte-order mark, the value 42, then a 4-byte
		/// IFD offset. Any mismatch or read failure marks the note UNKNOWN.
		/// </summary>
		void ParseIFDHeader(EndianStream stream)
		{
			byte []bHeader = new byte[2];
			try
			{
				stream.Read(bHeader, 0, 2);
				if (bHeader[0] == (byte)0x49 && bHeader[1] == (byte)0x49)
				{
					stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
				}
				else if (bHeader[0] == (byte)0x4D && bHeader[1] == (byte)0x4D)
				{
					stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
				}
				else
				{
					m_headerRecord.Type = MakerNoteType.UNKNOWN;
				}
				if (m_headerRecord.Type != MakerNoteType.UNKNOWN)
				{
					// TIFF identifier
					if (stream.ReadInt16() != (int)0x002A)
					{
						m_headerRecord.Type = MakerNoteType.UNKNOWN;
					}
				}
				if (m_headerRecord.Type != MakerNoteType.UNKNOWN)
				{
					// offset to next IFD header
					m_iOffsetToNextIFDPrefixed = stream.ReadInt32();
				}
			}
			catch (IOException)
			{
				m_headerRecord.Type = MakerNoteType.UNKNOWN; // can't read, most probably unknown header
			}
		}

		/// <param name="Data">Either byte[] or byte*, currently MakerNote tag can be repesnted in
		/// AET file only by byte[]. other types preserved for future versions</param>
		void MetadataHelper(object Data)
		{
			// Only a non-empty byte array is parsed. Anything else returns early, leaving the
			// default record and no prefix.
			if (!(Data is Array))
				return;

			Array dataArray = (Array)Data;

			if (dataArray.Length == 0 || !(dataArray.GetValue(0) is byte))
				return;

			// note that stream position is updated and hereafter
			// moving to and fro this stream will result in wrong
			// output when moving to this stream (IO exceptions and misaligned reads)
			m_makerNoteData = (byte[])dataArray;
			// Parses within a separate stream over the note bytes, starting at 0, so prefix reads
			// do not move the file stream.
			EndianStream iData = EndianStream.OpenBuffer(m_makerNoteData, 0, dataArray.Length, IGStreamAccess.READ);

			// set stream byte order to Tiff header byte order
			iData.ByteOrder = iS_.ByteOrder;

			// retrieve makernote type
			if (12 < dataArray.Length)
				m_headerRecord = MakerNoteSignatureTable.FindSignatureRecord(m_makerNoteData);
			
			// Each prefixed case first consumes PrefixLehgth bytes so the buffer position lands
			// just after the signature block.
			switch (m_headerRecord.Type)
			{
				default:
					return;
				case MakerNoteType.IFD:
					// position at start of data
					MetadataHelper(iData);
					break;
				case MakerNoteType.IFD_PREFIXED:
					// add prefix to metadata
					m_prefix = iData.ReadBytes(m_headerRecord.PrefixLehgth);

					// Position Data at the beginning of the IFD

					if(m_headerRecord.MakerID ==  MakerNoteIDs.OLYMPUS_Ver3)
					{
						// OLYMPUS_Ver3 has a byte-order mark after the prefix. The next 2 bytes,
						// read at 337, are skipped so the stream is left at the IFD.
						short sToken = iData.ReadInt16();

						// check for Byte order marker
						if (sToken == (int)0x4949)
							iData.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
						else if (sToken == (int)0x4D4D)
							iData.ByteOrder = IGByteOrder.BIG_ENDIAN;

						iData.ReadInt16();
					}

					MetadataHelper(iData);
					break;

				case MakerNoteType.TIF_HEADER_PREFIXED:
					// add prefix to metadata
					m_prefix = iData.ReadBytes(m_headerRecord.PrefixLehgth);
					
					// parse new TIF header
					ParseIFDHeader(iData);

					// Position Data at the beginning of the IFD
					if (m_headerRecord.Type == MakerNoteType.UNKNOWN)
						return;

					MetadataHelper(iData);
					break;

				case MakerNoteType.IFD_PREFIXED_OFFSET_II:

					// add prefix to metadata
					m_prefix = iData.ReadBytes(m_headerRecord.PrefixLehgth);

					// the offset is always stored in II byte order
					iData.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
					// next four bytes are offset offset to first Tiff header
					try
					{
						// The Fuji IFD offset is always little-endian, whatever the file's byte
						// order.
						m_iOffsetToNextIFDPrefixed = iData.ReadInt32();
					}
					catch (IOException)
					{
						m_headerRecord.Type = MakerNoteType.UNKNOWN; // can't read, most probably unknown header
					}
					MetadataHelper(iData);
					break;
			}		
		}

		/// <summary>
		/// Utility class that stores information on home
		/// tags inside makernote ifd should be exposed as exif level tags
		/// </summary>
		internal struct MakerNoteIFDFormatRecord
		{
			public ImageGear.Formats.ImGearMetadataFormats MakerFormat;
			public int IFDTag;
			public ImageGear.Formats.ImGearMetadataFormats IFDFormat;

			public MakerNoteIFDFormatRecord(ImageGear.Formats.ImGearMetadataFormats MakerFormat_, int IFDTag_, ImageGear.Formats.ImGearMetadataFormats IFDFormat_)
			{
				MakerFormat = MakerFormat_;
				IFDTag = IFDTag_;
				IFDFormat = IFDFormat_;
			}
		};

		/// <summary>
		/// Summary description for MakerNote map sources
		/// it maps MakerNote ifd section tags with they Exif level tags
		/// this way exiif metadata can be found beyond makernote hierarchy
		/// without makronote structural knowledge
		/// </summary>
		internal class IfdFormatTable
		{
			/// <summary>
			/// The final all-VOID record is a sentinel. GetIfdFormat returns its IFDFormat when no
			/// mapping applies. Tags 0x2100 to 0x2900 map to VOID on purpose, so they are not
			/// exposed.
			/// </summary>
			public static MakerNoteIFDFormatRecord []IfdRecords = 
				{
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, (int)OlympusMakerNoteTags.EQUIPMENT,  ImGearMetadataFormats.EXIF_EQUIPMENT),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, (int)OlympusMakerNoteTags.CAMERA_SETTINGS,  ImGearMetadataFormats.EXIF_CAMERA_SETTINGS),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, (int)OlympusMakerNoteTags.RAW_DEV,  ImGearMetadataFormats.EXIF_RAW_DEV),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, (int)OlympusMakerNoteTags.RAW_DEV2,  ImGearMetadataFormats.EXIF_RAW_DEV2),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, (int)OlympusMakerNoteTags.IMAGE_PROCESSING,  ImGearMetadataFormats.EXIF_IMAGE_PROCESSING),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, (int)OlympusMakerNoteTags.FOCUS_INFO,  ImGearMetadataFormats.EXIF_FOCUS_INFO),
					

					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, 0x2100,  ImGearMetadataFormats.VOID),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, 0x2200,  ImGearMetadataFormats.VOID),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, 0x2300,  ImGearMetadataFormats.VOID),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, 0x2400,  ImGearMetadataFormats.VOID),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, 0x2500,  ImGearMetadataFormats.VOID),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, 0x2600,  ImGearMetadataFormats.VOID),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, 0x2700,  ImGearMetadataFormats.VOID),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, 0x2800,  ImGearMetadataFormats.VOID),
					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, 0x2900,  ImGearMetadataFormats.VOID),


					new MakerNoteIFDFormatRecord((ImGearMetadataFormats)IGMetadataFormats.OLYMPUS_MN_IFD, 0x3000,  ImGearMetadataFormats.EXIF_BASIC_INFO),
					new MakerNoteIFDFormatRecord(ImGearMetadataFormats.VOID, 0,  ImGearMetadataFormats.VOID)
				};

			/// <summary>
			/// accounts for one to one mapping of makernote ifd format fto exif with same format
			/// </summary>
			/// <param name="imGearMakerNoteIFDFormat"></param>
			/// <param name="tag"></param>
			/// <returns></returns>
			public static ImageGear.Formats.ImGearMetadataFormats GetIfdFormat(ImageGear.Formats.ImGearMetadataFormats imGearMakerNoteIFDFormat, int tag)
			{
				ImageGear.Formats.ImGearMetadataFormats formatIFD = ImageGear.Formats.ImGearMetadataFormats.VOID;

				foreach (MakerNoteIFDFormatRecord rec in IfdRecords)
				{
					if (rec.MakerFormat == imGearMakerNoteIFDFormat && rec.IFDTag == tag)
					{
						formatIFD = rec.IFDFormat;
						break;
					}
				}

				// A result equal to the input format counts as no mapping and falls back to the
				// sentinel's VOID.
				if (formatIFD != imGearMakerNoteIFDFormat)
					return formatIFD;

				return IfdRecords[IfdRecords.Length -1].IFDFormat;
			}
		}
	}
}
