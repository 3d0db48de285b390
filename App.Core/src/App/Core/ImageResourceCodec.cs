/*
 * Reads and writes image resource records, each starting with the four-byte PhotoShopID signature,
 * and maps them to and from metadata trees. ReadImageResources walks a big-endian run of records
 * and builds one child tree per record: an optional caption leaf, a size leaf with tag 2, and
 * either a raw payload leaf with tag 4, a parsed IPTC subtree or an XMP tree plus raw bytes. The
 * other Read* methods each decode one resource payload from a stream they rewind to position 0.
 * VirtualStreamWriteTag reverses the mapping: it takes the tag-2 size, tag-4 payload and tag-1008
 * name from each child tree and emits a record. CreateResolutionMetadata builds a resolution
 * resource in the same tag-2/tag-4 shape, so it can be written back out by the same path.
 */
using System;
using App.Metadata;
using System.IO;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using TiffCodecs;

namespace App.Core
{
    internal class ImageResourceCodec
	{
#region Constants and Structures

		/// <summary>
		/// Matched at the start of every record by ReadImageResources and written before every
		/// record by VirtualStreamWriteTag, where each character is cast to one byte.
		/// </summary>
		private const string PhotoShopID = "8BIM";
		/// <summary>
		/// Name given to a resource tree when the dictionary lookup returns a record whose tag
		/// differs from the resource ID.
		/// </summary>
		internal const string ResourceTagName = "PhotoshopImageResource";

#endregion Constants and Structures

		/// <summary>
		/// Builds a resolution resource tree under ResolutionInfoId whose payload is a 16-byte
		/// big-endian block. The block uses the same field order that ReadResolutionInfo reads
		/// back. Each ratio is rounded to the nearest integer and shifted left 16 bits, giving
		/// 16.16 fixed point. For example, 300/1 becomes 300.5, truncates to 300, and is stored as
		/// 300 &lt;&lt; 16 = 19660800. A ratio above 65535 loses its high bits in the shift.
		/// </summary>
		public static ImGearMetadataTree CreateResolutionMetadata(IImGearResolution iieResolution)
		{
			ImGearMetadataTree resolutionRoot = new 
				ImGearMetadataTree(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP, PhotoshopConstants.ResolutionInfoId, "Resolution");
						
			// The size is 4 + 2 + 2 + 4 + 2 + 2 bytes: two 32-bit resolutions, each followed by
			// two 16-bit unit fields.
			UInt32 dataSize = 16;
			byte[] hrData = new Byte[dataSize];

			// Writes go directly into hrData, which becomes the tag-4 payload below.
			EndianStream hrStream = EndianStream.OpenBuffer(hrData, 0, hrData.Length, IGStreamAccess.WRITE);

			// Big-endian order is set before any write, so every multi-byte field lands most
			// significant byte first.
			hrStream.ByteOrder = IGByteOrder.BIG_ENDIAN;

			// ConvertUnits is called on the caller's object before its numerators and denominators
			// are read, so the ratios below are taken in inches.
			iieResolution.ConvertUnits(
				ImGearResolutionUnits.INCHES);

			PSD_RESOLUTION resolution;

			resolution.hRes = (UInt32)((double)iieResolution.XNumerator / (double)iieResolution.XDenominator + 0.5)
				<< 16;
			resolution.vRes = (UInt32)((double)iieResolution.YNumerator / (double)iieResolution.YDenominator + 0.5)
				<< 16;

			// These fixed unit codes are written unchanged. ReadResolutionInfo reads them back
			// into the same fields.
			resolution.hResUnit = (UInt16)(1);
			resolution.vResUnit = (UInt16)(1);
			resolution.widthUnit = (UInt16)(2);
			resolution.heightUnit = (UInt16)(2);

			// The write order is hRes, hResUnit, widthUnit, vRes, vResUnit, heightUnit. It must
			// stay in step with the reads in ReadResolutionInfo.
			hrStream.WriteInt32((Int32)resolution.hRes);
			hrStream.WriteInt16((Int16)resolution.hResUnit);
			hrStream.WriteInt16((Int16)resolution.widthUnit);
			hrStream.WriteInt32((Int32)resolution.vRes);
			hrStream.WriteInt16((Int16)resolution.vResUnit);
			hrStream.WriteInt16((Int16)resolution.heightUnit);
			
			// Size leaf with tag 2. Its data is hrData.Length, which is 16, passed as an int
			// because VirtualStreamWriteTag unboxes this value with an int cast.
			resolutionRoot.Children.Add(new ImGearMetadataLeaf(
				ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
				2,
				hrData.Length,
				ImGearNativeDataTypes.INT16,
				false,
				"PhotoshopImageResourceSize"));

			// Payload leaf with tag 4 and type UINT8. This is the exact combination
			// VirtualStreamWriteTag picks as a record body.
			resolutionRoot.Children.Add(new ImGearMetadataLeaf(
				ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
				4,
				hrData,
				ImGearNativeDataTypes.UINT8, false));

            return resolutionRoot;
		}

		/// <summary>
		/// Any child found under ResolutionInfoId is removed before the new resolution tree is
		/// added, so the tree does not end up holding the old and new blocks together.
		/// </summary>
		public static void UpdateResolutionMetadata(ImGearMetadataTree tree, IImGearResolution iieResolution)
		{
			ImGearMetadataTree existingTree = (ImGearMetadataTree)tree.Children.LookUp(
				(ImGearPHOTOSHOPTagIDs)PhotoshopConstants.ResolutionInfoId);

			if (existingTree != null)
			{
				tree.Children.Remove(existingTree);
			}

			existingTree = CreateResolutionMetadata(iieResolution);

			tree.Children.Add(existingTree);
		}

		/// <summary>
		/// The constructor is private because every member is static.
		/// </summary>
		private ImageResourceCodec()
		{
		}

		/// <summary>
		/// Precondition: the stream sits just past a record's 4-byte size field. The method seeks
		/// back 4 bytes and re-reads that size. It returns null when the stream is too short for
		/// that many bytes. Either way it moves the position, which is why the caller restores it
		/// afterwards. A parsed tree is marked as XMP format with tag 2200.
		/// </summary>
		private static ImGearMetadataTree LoadXmpTree(EndianStream eds)
		{
			eds.Seek(-4, IGSeekOrigin.CURRENT);
			Int32 imageSize = eds.ReadInt32();

			if (eds.CheckLength(eds.Position + imageSize))
			{
				byte[] xmpData = eds.ReadBytes(imageSize);

				// The payload is wrapped in a read-only MemoryStream that is disposed once parsing
				// returns.
				using (Stream xmpStream = new MemoryStream(xmpData, false))
				{
					ImGearMetadataTree xmpTree = XmpCodec.ParseXmpTree(xmpStream);

					if (xmpTree != null)
					{
						xmpTree.Format = ImGearMetadataFormats.XMP;
						xmpTree.Tag = 2200;
					}

					return xmpTree;
				}
			}

			return null;
		}

		/// <summary>
		/// Reads records from the current position up to length bytes further on. Each record has a
		/// 4-byte signature, a 2-byte ID, a caption length byte, caption bytes padded so that the
		/// length byte plus caption is even, a 4-byte data size, and data padded to an even count.
		/// Every accepted record becomes one child of the returned tree, which may have no
		/// children.
		/// </summary>
		public static ImGearMetadataTree ReadImageResources(
			EndianStream eds, ImGearMetadataFormats format, int tag, int length)
		{
            ImGearMetadataTree imageResources = new 
				ImGearMetadataTree(format, tag);

			string fourID;
			byte[] fourIDData = new Byte[4];

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			UInt16 resourceID;

			int dataSize = 0;
			int captionSize = 0;

			byte[] dataBytes;
			byte[] captionBytes;

			// The end bound is fixed before any reading. All later checks in the loop compare
			// against it.
			long maximumPosition = eds.Position + length;

			// A new record is only started while more than 4 bytes remain before the bound. For
			// example, at position 0 with length 4, the test 0 + 4 < 4 fails and nothing is read.
			while (eds.Position + fourIDData.Length < maximumPosition)
			{
				eds.Read(fourIDData, 0, fourIDData.Length);
				
				fourID = TextCodec.GetDefaultString(
					fourIDData.Length, fourIDData, 0);
							
				// When the signature does not match, the 4 bytes stay consumed and the loop tries
				// the next 4. A mismatch therefore scans forward 4 bytes at a time.
				if (string.Compare(
					fourID, 0, PhotoShopID, 0, fourID.Length) == 0)
				{
					resourceID = (UInt16)eds.ReadInt16();

					IImGearMetadataDictRecord resourceRecord = 
						ImGearMetadataDictionary.LookUp(
						ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
						(int)resourceID);

					string resourceName =
						resourceRecord.Tag == resourceID ?
						null : ResourceTagName;

					// Caption length byte. An even length reads one extra byte so that length byte
					// plus caption totals an even count. Length 0 reads 1 pad byte, and length 3
					// reads exactly 3.
					captionSize = eds.ReadByte();
					dataSize = captionSize;
					captionBytes = eds.ReadBytes(captionSize % 2 == 0 ? captionSize + 1 : captionSize);

					ImGearMetadataTree resource = new 
						ImGearMetadataTree(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP, resourceID, resourceName);

					dataSize = eds.ReadInt32();

					// A record with size 0, or one whose data would run past the stream end, is
					// not added. Its data is not skipped, so scanning resumes right after its size
					// field.
					if (dataSize > 0 && eds.Position + (long)dataSize <= eds.Length)
					{
						// A caption leaf is added only when the caption length byte is non-zero.
						if (captionSize > 0)
						{
							resource.Children.Add(
								new ImGearMetadataLeaf(
								ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
								PhotoshopConstants.CaptionId,
								TextCodec.GetString(captionBytes),
								ImGearNativeDataTypes.STRING, false, "Caption"));
						}

						// The size is boxed as an int, which matches the int unboxing in
						// VirtualStreamWriteTag.
						resource.Children.Add(
							new ImGearMetadataLeaf(
							ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
							2,
							dataSize,
							ImGearNativeDataTypes.INT16,
							false,
							"PhotoshopImageResourceSize"));
                
						switch (resourceID)
						{
							case PhotoshopConstants.IptcId:
							{
								// The IPTC payload is copied into its own buffer and parsed from a
								// separate stream, so the outer stream position only moves by
								// dataSize.
								dataBytes = eds.ReadBytes(dataSize);

								EndianStream imgearStream = EndianStream.OpenBuffer(
									dataBytes, 0, dataBytes.Length, IGStreamAccess.READ);

								ImGearMetadataTree multiTag = MetadataSerializer.ReadMetadata(imgearStream,
									ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP, PhotoshopConstants.IptcId);

								// The parsed tree replaces an existing child with tag 33723 when
								// there is one, and is added otherwise. No raw tag-4 leaf is
								// stored for IPTC. On writing, VirtualStreamWriteTag serializes a
								// child subtree whose tag equals IptcId instead.
								if (multiTag != null)
								{
									ImGearMetadataLeaf multiTagLeaf = (ImGearMetadataLeaf)resource.Children.LookUp(
										33723);

									if (multiTagLeaf == null)
									{
										resource.Children.Add(multiTag);
									}
                                	else if (multiTagLeaf is ImGearMetadataLeaf)
									{
										resource.Children.Remove(multiTagLeaf);

										resource.Children.Add(multiTag);
									}
									else
									{
										resource.Children.Add(
											multiTag.Clone());
									}
								}

								// Skips the single pad byte that follows odd-sized data, keeping
								// the next record aligned the way the writer produces it.
								eds.Seek(dataSize % 2 == 0 ? 0 : 1, IGSeekOrigin.CURRENT);

								break;
							}

							case PhotoshopConstants.XmpId:
							{
								// The start position is saved because LoadXmpTree seeks back to
								// the size field. Rewinding afterwards lets the raw bytes be read
								// again and kept as a tag-4 leaf, so the record can be written out
								// unchanged.
								long xmpStart = eds.Position;

								resource.Children.Add(LoadXmpTree(eds));

								eds.Position = xmpStart;
								dataBytes = eds.ReadBytes(dataSize);

								resource.Children.Add(
									new ImGearMetadataLeaf(
									ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
									4,
									dataBytes,
									ImGearNativeDataTypes.UINT8, false));

								eds.Seek(dataSize % 2 == 0 ? 0 : 1, IGSeekOrigin.CURRENT);

								break;
							}

							default:
							{
								// Any other resource ID keeps its payload as raw bytes under tag
								// 4.
								dataBytes = eds.ReadBytes(dataSize);

								resource.Children.Add(
									new ImGearMetadataLeaf(
									ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
									4,
									dataBytes,
									ImGearNativeDataTypes.UINT8, false));

								eds.Seek(dataSize % 2 == 0 ? 0 : 1, IGSeekOrigin.CURRENT);

								break;
							}
						}

						imageResources.Children.Add(resource);
					}
				}
			}

			return imageResources;
		}

		/// <summary>
		/// Expects the stream to hold only the 16-byte resolution payload, because it rewinds to 0
		/// and reads the six fields in the order CreateResolutionMetadata writes them. Leaves 0 to
		/// 5 follow that field order. hRes and vRes stay in the stored 16.16 form, so 300 dpi comes
		/// back as 19660800.
		/// </summary>
		public static ImGearMetadataTree ReadResolutionInfo(EndianStream eds, ImGearMetadataFormats format, int tag)
		{
			ImGearMetadataTree resolutionRoot = null;

			eds.Position = 0;

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			PSD_RESOLUTION resolution;

			resolution.hRes = (UInt32)eds.ReadInt32();
			resolution.hResUnit = (UInt16)eds.ReadInt16();

			resolution.widthUnit = (UInt16)eds.ReadInt16();

			resolution.vRes = (UInt32)eds.ReadInt32();
			resolution.vResUnit = (UInt16)eds.ReadInt16();

			resolution.heightUnit = (UInt16)eds.ReadInt16();

			resolutionRoot = new ImGearMetadataTree(format, tag);

			resolutionRoot.Children.Add(new 
				ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_RESOLUTIONINFO, 
				0, 
				resolution.hRes,
				ImGearNativeDataTypes.UINT32, false));

			resolutionRoot.Children.Add(new 
				ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_RESOLUTIONINFO, 
				1, 
				resolution.hResUnit,
				ImGearNativeDataTypes.UINT32, false));

			resolutionRoot.Children.Add(new 
				ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_RESOLUTIONINFO, 
				2, 
				resolution.widthUnit,
				ImGearNativeDataTypes.UINT32, false));

			resolutionRoot.Children.Add(new 
				ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_RESOLUTIONINFO, 
				3, 
				resolution.vRes,
				ImGearNativeDataTypes.UINT32, false));

			resolutionRoot.Children.Add(new 
				ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_RESOLUTIONINFO, 
				4, 
				resolution.vResUnit,
				ImGearNativeDataTypes.UINT32, false));

			resolutionRoot.Children.Add(new 
				ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_RESOLUTIONINFO, 
				5, 
				resolution.heightUnit,
				ImGearNativeDataTypes.UINT32, false));
		
			return resolutionRoot;
		}

		/// <summary>
		/// Layout: a 4-byte length, a flags byte, a character count followed by that many UTF-16
		/// big-endian characters, a second count and string, then a 4-byte version. It returns null
		/// when the stream has 28 bytes or fewer. It also returns null when either count is
		/// negative or its characters would pass the end.
		/// </summary>
		public static ImGearMetadataTree ReadVersionInfo(
			EndianStream eds, ImGearMetadataFormats format, int tag)
		{
			ImGearMetadataTree albumInfoRoot = null;
	
			eds.Position = 0;

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			if (eds.Length > 28)
			{
				VersionInfoRecord psdVersion = new VersionInfoRecord();

				psdVersion.Length = (UInt32)eds.ReadInt32();
				psdVersion.Flags = eds.ReadByte();

				Int32 stringLength = eds.ReadInt32();

				if (!IsWithinStream(eds, stringLength))
				{
					return albumInfoRoot;
				}

				// The count is in characters, and each takes 2 bytes. A count of 5 reads 10 bytes.
				byte[] VoiceUnicode = eds.ReadBytes(2 * stringLength);

				Encoding unicodeEncoding = Encoding.BigEndianUnicode;

				psdVersion.Caption = unicodeEncoding.GetString(VoiceUnicode, 0, VoiceUnicode.Length);

				stringLength = eds.ReadInt32();

				if (!IsWithinStream(eds, stringLength))
				{
					return albumInfoRoot;
				}

				VoiceUnicode = eds.ReadBytes(2 * stringLength);

				psdVersion.Description =
					unicodeEncoding.GetString(VoiceUnicode, 0, VoiceUnicode.Length);

				psdVersion.Version = (UInt32)eds.ReadInt32();

				// The tree is only created once every read has succeeded, so an early return never
				// yields a partly filled tree.
				albumInfoRoot = new ImGearMetadataTree(format, tag);

				albumInfoRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_VERSIONINFO, 
					0, psdVersion.Length,
					ImGearNativeDataTypes.UINT32, false));

				albumInfoRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_VERSIONINFO, 
					1, psdVersion.Flags,
					 ImGearNativeDataTypes.UINT8, false));

				albumInfoRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_VERSIONINFO, 
					2, psdVersion.Caption,
					ImGearNativeDataTypes.STRING, false));

				albumInfoRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_VERSIONINFO, 
					3, psdVersion.Description,
					ImGearNativeDataTypes.STRING, false));

				albumInfoRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_VERSIONINFO, 
					4, psdVersion.Version,
					ImGearNativeDataTypes.UINT32, false));
			}

			return albumInfoRoot;
		}

		/// <summary>
		/// Checks that charCount UTF-16 characters fit between the current position and the end.
		/// The 2L multiplier does the product in long arithmetic. For example, 0x40000000
		/// characters gives 2147483648 rather than wrapping to a negative int.
		/// </summary>
		private static bool IsWithinStream(EndianStream eds, Int32 charCount)
		{
			return charCount >= 0 && eds.Position + 2L * charCount <= eds.Length;
		}

		/// <summary>
		/// Reads a 28-byte header made of six 32-bit fields and two 16-bit fields, and needs at
		/// least one byte beyond it. The thumbnail data itself is not copied. Only its starting
		/// offset is recorded, as leaf 8.
		/// </summary>
		public static ImGearMetadataTree ReadThumbnail(EndianStream eds, ImGearMetadataFormats format, int tag)
		{
			ImGearMetadataTree thumbnailRoot = null;

			eds.Position = 0;

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			if (eds.Length > 28)
			{
				PSD_THUMBNAIL thumbnail;

				thumbnail.dwFormat = (UInt32)eds.ReadInt32();
				thumbnail.dwWidth = (UInt32)eds.ReadInt32();
				thumbnail.dwHeight = (UInt32)eds.ReadInt32();
				thumbnail.dwWidthBytes = (UInt32)eds.ReadInt32();
				thumbnail.dwSize = (UInt32)eds.ReadInt32();
				thumbnail.dwCompSize = (UInt32)eds.ReadInt32();
				thumbnail.wBpp = (UInt16)eds.ReadInt16();
				thumbnail.wPlans = (UInt16)eds.ReadInt16();
				// Reading starts at position 0, so after the 28 header bytes this offset is always
				// 28.
				thumbnail.lOffset = (Int32)eds.Position;

				thumbnailRoot = new ImGearMetadataTree(format, tag);

				thumbnailRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_THUMBNAILINFO, 
					0, thumbnail.dwFormat,
					ImGearNativeDataTypes.UINT32, false));

				thumbnailRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_THUMBNAILINFO, 
					1, thumbnail.dwWidth,
					ImGearNativeDataTypes.UINT32, false));

				thumbnailRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_THUMBNAILINFO, 
					2, thumbnail.dwHeight,
					ImGearNativeDataTypes.UINT32, false));

				thumbnailRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_THUMBNAILINFO, 
					3, thumbnail.dwWidthBytes,
					ImGearNativeDataTypes.UINT32, false));

				thumbnailRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_THUMBNAILINFO, 
					4, thumbnail.dwSize,
					ImGearNativeDataTypes.UINT32, false));

				thumbnailRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_THUMBNAILINFO, 
					5, thumbnail.dwCompSize,
					ImGearNativeDataTypes.UINT32, false));

				thumbnailRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_THUMBNAILINFO, 
					6, thumbnail.wBpp,
					ImGearNativeDataTypes.INT16, false));

				thumbnailRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_THUMBNAILINFO, 
					7, thumbnail.wPlans,
					ImGearNativeDataTypes.INT16, false));

				thumbnailRoot.Children.Add(new 
					ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP_THUMBNAILINFO, 
					8, thumbnail.lOffset,
					ImGearNativeDataTypes.INT32, false));
			}

			return thumbnailRoot;
		}

		/// <summary>
		/// Hands the whole payload to CreateExtraChannelsNamesU and stores the resulting string
		/// array in one leaf under UnicodeAlphaNamesId. An empty stream returns null.
		/// </summary>
		public static ImGearMetadataLeaf ReadUnicodeAlphaNames(
			EndianStream eds, ImGearMetadataFormats format, int tag)
		{
			ImGearMetadataLeaf alphaBits = null;

			eds.Position = 0;

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			if (eds.Length > 0)
			{
				byte[] alpha = eds.ReadBytes((int)eds.Length);

				string[] alphaBitsArray = 
					TiffCodec.TiffHeader.CreateExtraChannelsNamesU(alpha);

				alphaBits = new ImGearMetadataLeaf(
					ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
					PhotoshopConstants.UnicodeAlphaNamesId,
					alphaBitsArray,
					ImGearNativeDataTypes.STRING, false, "UnicodeAlphaNames");
			}

			return alphaBits;
		}

		/// <summary>
		/// Same flow as ReadUnicodeAlphaNames, but decodes with CreateExtraChannelsNames and tags
		/// the leaf AlphaNamesId. An empty stream returns null.
		/// </summary>
		public static ImGearMetadataLeaf ReadAlphaNames(
			EndianStream eds, ImGearMetadataFormats format, int tag)
		{
			ImGearMetadataLeaf alphaNames = null;

			eds.Position = 0;

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			if (eds.Length > 0)
			{
				byte[] alpha = eds.ReadBytes((int)eds.Length);

				string[] alphaNamesArray = 
					TiffCodec.TiffHeader.CreateExtraChannelsNames(alpha);

				alphaNames = new ImGearMetadataLeaf(
					ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
					PhotoshopConstants.AlphaNamesId,
					alphaNamesArray,
					ImGearNativeDataTypes.STRING, false, "AlphaNames");
			}

			return alphaNames;
		}

		/// <summary>
		/// Reads the first two bytes as a big-endian Int16, so bytes 00 05 give 5. The leaf is
		/// labelled UINT16 but holds that Int16 value. An empty stream returns null.
		/// </summary>
		public static ImGearMetadataLeaf ReadTransparencyIndex(
			EndianStream eds, ImGearMetadataFormats format, int tag)
		{
			ImGearMetadataLeaf transparencyIndex = null;

			eds.Position = 0;

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			if (eds.Length > 0)
			{
				Int16 index = eds.ReadInt16();

				transparencyIndex = new ImGearMetadataLeaf(
					ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
					PhotoshopConstants.TransparencyIndexId,
					index,
					ImGearNativeDataTypes.UINT16, false, "TransparencyIndex");
			}

			return transparencyIndex;
		}

		public static ImGearMetadataTree ReadAlphaIdentifiers(
			EndianStream eds, ImGearMetadataFormats format, int tag)
		{
			ImGearMetadataTree alphaIdentifiersRoot = null;
			
			eds.Position = 0;

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			if (eds.Length >= 4)
			{
				// Each identifier takes 4 bytes, and trailing bytes that do not make a full one
				// are ignored. A 10-byte stream gives 2 identifiers and leaves 2 bytes unread.
				int count =
					(int)eds.Length / 4;

				if (count > 0)
				{
					Int32[] identifiers
						= new Int32[count];

					for (int i=0; i<count; i++)
					{
						identifiers[i] = eds.ReadInt32();
					}

					alphaIdentifiersRoot = new ImGearMetadataTree(format, tag);

					alphaIdentifiersRoot.Children.Add(new ImGearMetadataLeaf(
						ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
						PhotoshopConstants.AlphaIdentifiersId,
						identifiers,
						ImGearNativeDataTypes.INT32, false, "PhotoshopAlphaIdentifiers"));
				}
			}

			return alphaIdentifiersRoot;
		}

		/// <summary>
		/// Never returns null. Even an empty stream yields a tree with a length leaf (tag 0) and a
		/// byte leaf (tag 1). VirtualStreamWriteTag only looks for leaf tags 2, 4 and 1008, so it
		/// does not emit a tree shaped like this.
		/// </summary>
		public static ImGearMetadataTree ReadRawBlock(
			EndianStream eds, ImGearMetadataFormats format, int tag)
		{
			ImGearMetadataTree iccProfileRoot = null;
			
			eds.Position = 0;

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			byte[] iccProfile = eds.ReadBytes((int)eds.Length);

			iccProfileRoot = new ImGearMetadataTree(format, tag);

			iccProfileRoot.Children.Add(new ImGearMetadataLeaf(
				ImGearMetadataFormats.PHOTOSHOP_ICCPROFILE,
				0,
				iccProfile.Length,
				ImGearNativeDataTypes.INT32, false));

			iccProfileRoot.Children.Add(new ImGearMetadataLeaf(
				ImGearMetadataFormats.PHOTOSHOP_ICCPROFILE,
				1,
				iccProfile,
				ImGearNativeDataTypes.UINT8, false));

			return iccProfileRoot;
		}

		/// <summary>
		/// Decodes the payload with CreateExtraChannelsNames and keeps only the first string. It
		/// returns null for an empty stream or when no strings come back.
		/// </summary>
		public static ImGearMetadataLeaf ReadCaption(
			EndianStream eds, ImGearMetadataFormats format, int tag)
		{
			ImGearMetadataLeaf caption = null;

			eds.Position = 0;

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			if (eds.Length > 0)
			{
				byte[] cpt = eds.ReadBytes((int)eds.Length);

				string[] captionArray = 
					TiffCodec.TiffHeader.CreateExtraChannelsNames(cpt);

				if (captionArray.Length > 0)
				{    
					caption = new ImGearMetadataLeaf(
						ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
						PhotoshopConstants.CaptionId,
						captionArray[0],
						ImGearNativeDataTypes.STRING, false, "Caption");
				}
			}

			return caption;
		}

		public static ImGearMetadataLeaf ReadIccProfile(
			EndianStream eds, ImGearMetadataFormats format, int tag)
		{
			ImGearMetadataLeaf iccProfile = null;

			eds.Position = 0;

			eds.ByteOrder = IGByteOrder.BIG_ENDIAN;

			if (eds.Length > 0)
			{
				byte[] profileBytes = eds.ReadBytes((int)eds.Length);

				// The profile object is created from the bytes and then discarded. Only its
				// construction has any effect here, and the leaf stores the original bytes.
				new ImGearColorProfile(profileBytes);

				iccProfile = new ImGearMetadataLeaf(
					ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,
					PhotoshopConstants.IccProfileId,
					profileBytes,
					ImGearNativeDataTypes.UINT8, false, "ICCProfile");
			}

			return iccProfile;
		}

		/// <summary>
		/// A null tree gives null. Otherwise the result is the concatenated records, which is an
		/// empty array when no child qualifies.
		/// </summary>
		public static byte[] SerializeResources(ImGearMetadataTree tree)
		{
			byte[] imageResources = null;

			if (tree != null)
			{
				imageResources =
					VirtualStreamWriteTag(tree);
			}

			return imageResources;
		}

		/// <summary>
		/// Emits one record per child tree, and children that are not trees are skipped. Within a
		/// child, the last matching leaf of each kind wins, and an IptcId subtree overrides both
		/// size and payload. Each record is the signature, a big-endian 2-byte ID, a name block or
		/// two zero bytes, a big-endian 4-byte size, the payload, and one pad byte when size is
		/// odd. Every part is even-sized, so each record has an even length.
		/// </summary>
		static private byte[] VirtualStreamWriteTag(ImGearMetadataTree tree)
		{
			byte[] outputBytes = new byte[0];

			ImGearMetadataNode nodeTwig = null;

			short tagID = 0;
			int size = 0;

			for (int childIndex = 0; childIndex < tree.Children.Count; childIndex++)
			{
				nodeTwig = tree.Children[childIndex];

				if (nodeTwig is ImGearMetadataTree)
				{
					ImGearMetadataTree tigTree = 
						(ImGearMetadataTree) nodeTwig;

					ImGearMetadataNode nodeFruit = null;

					// The tag is cast to short, so an ID above 32767 turns negative and fails the
					// tagID > 0 test below.
					tagID = (short)nodeTwig.Tag;
					size = 0;

					byte[] array = new byte[0];

					string name = null;

					for (int index = 0; index < tigTree.Children.Count; index++)
					{
						nodeFruit = tigTree.Children[index];

						if (nodeFruit is ImGearMetadataLeaf)
						{
							ImGearMetadataLeaf leafFruit = 
								(ImGearMetadataLeaf) nodeFruit;

							if (leafFruit.NativeType is 
								ImGearNativeDataTypes)
							{
								ImGearNativeDataTypes arrayType = 
									(ImGearNativeDataTypes) leafFruit.NativeType;

								if (arrayType == ImGearNativeDataTypes.UINT8 &&
									nodeFruit.Tag == 4)
								{
									array = (byte[]) leafFruit.Data;
								}
								else if ((arrayType == ImGearNativeDataTypes.INT16 ||
									arrayType == ImGearNativeDataTypes.UINT16) &&
									nodeFruit.Tag == 2)
								{
									size = (int) (nodeFruit as ImGearMetadataLeaf).Data;
								}
								else if ((arrayType == ImGearNativeDataTypes.STRING) &&
									nodeFruit.Tag == 1008)
								{
									name = (string) (nodeFruit as ImGearMetadataLeaf).Data;

									// Names are cut to 254 characters before encoding, keeping the
									// length within what the single length byte can hold.
									if (name.Length > 254)
									{
										name = name.Substring(0, 254);
									}
								}
							}
						}
						else if (nodeFruit.Tag == PhotoshopConstants.IptcId)
						{
							// The IPTC subtree is serialized to bytes, and the size is taken from
							// that output.
							array = MetadataSerializer.SaveMetadata((ImGearMetadataTree) nodeFruit);

							size = array.Length;
						}
					}

					// A record is written only when it has a positive ID and a positive size. The
					// header takes its size from the tag-2 leaf while the body is the whole tag-4
					// array, so the two must agree.
					if (tagID > 0 && size > 0)
					{
						int[] intSize = new int[1];
						intSize[0] = size;

						short[] iidData = 
							new short[1];

						byte[] tempBytes = 
							new byte[0];

						iidData[0] = 
							tagID;

						// The buffer grows by copying at each step. The signature is copied
						// backwards into its last four bytes.
						outputBytes = (byte[]) 
							ArrayResizer.Resize(outputBytes, outputBytes.Length + PhotoShopID.Length);

						int index1 = PhotoShopID.Length - 1;
						int index2 = outputBytes.Length - 1;

						while (index1 >= 0)
						{
							outputBytes[index2--] =
								(byte) PhotoShopID[index1--];
						}

						// Grows the buffer by two bytes, which then receive the big-endian
						// resource ID.
						outputBytes = (byte[]) 
							ArrayResizer.Resize(outputBytes, outputBytes.Length + 2);

						tempBytes = ArrayResizer.a(
							2, iidData, 0, IGByteOrder.BIG_ENDIAN);
						
						outputBytes[outputBytes.Length - 2] =
							tempBytes[0];

						outputBytes[outputBytes.Length - 1] =
							tempBytes[1];

						if (name != null)
						{
							byte[] nameBytes = 
								TextCodec.GetDefaultBytes(name);

							// pad is 1 for an even byte count and 0 for an odd one, so length byte
							// + name + pad is always even. A 3-byte name takes 1 + 3 + 0 = 4
							// bytes, and a 2-byte name takes 1 + 2 + 1 = 4.
							int pad = 1 - (nameBytes.Length % 2);

							outputBytes  =
								(byte[]) ArrayResizer.Resize(outputBytes, outputBytes.Length + 1 + nameBytes.Length + pad);

							outputBytes[outputBytes.Length - 1 - nameBytes.Length  - pad] =
								(byte) nameBytes.Length;

							for (int nameIndex=0; nameIndex<nameBytes.Length; nameIndex++)
							{
								outputBytes[outputBytes.Length - nameBytes.Length  + nameIndex - pad] = 
									nameBytes[nameIndex];
							}
						}
						else
						{
							// With no name, a zero length byte and one pad byte keep the block
							// even-sized.
							outputBytes  =
								(byte[]) ArrayResizer.Resize(outputBytes, outputBytes.Length + 2);
							
							outputBytes[outputBytes.Length - 2] =
								outputBytes[outputBytes.Length - 1] =
								0;
						}

						outputBytes  =
							(byte[]) ArrayResizer.Resize(outputBytes, outputBytes.Length + 4);
						
						// Converts the data size to four big-endian bytes, which fill the four
						// slots just added.
						tempBytes = ArrayConversions.GetBytes(
							4, intSize, 0, IGByteOrder.BIG_ENDIAN);

						outputBytes[outputBytes.Length - 4] =
							tempBytes[0];

						outputBytes[outputBytes.Length - 3] =
							tempBytes[1];

						outputBytes[outputBytes.Length - 2] =
							tempBytes[2];

						outputBytes[outputBytes.Length - 1] =
							tempBytes[3];
						
						outputBytes  =
							(byte[]) ArrayResizer.Resize(outputBytes, outputBytes.Length + array.Length);

						index1 = array.Length - 1;
						index2 = outputBytes.Length - 1;

						// The payload is copied backwards into the tail that was just added.
						while (index1 >= 0)
						{
							outputBytes[index2--] =
								array[index1--];
						}

						// An odd size gets one extra byte, so the next record starts at an even
						// offset.
						if (size % 2 > 0)
						{
							outputBytes = (byte[]) 
								ArrayResizer.Resize(outputBytes, outputBytes.Length + 1);
						}
					}
				}
			}

			return outputBytes;
		}

#region Structures and other Statics.

		/// <summary>
		/// Holds the fields ReadVersionInfo decodes, in stream order, before they are copied into
		/// leaves 0 to 4.
		/// </summary>
		internal class VersionInfoRecord
		{
			public UInt32 Length;
			public byte Flags;
			public string Caption;
			public string Description;
			public UInt32 Version;

			public VersionInfoRecord()
			{
			}
		}

        /// <summary>
        /// Resource IDs from this class serve as metadata tags and switch cases throughout the
        /// reader and writer.
        /// </summary>
        internal class PhotoshopConstants
		{
			public const int BaseVersionOne = 1;
			public const int BaseVersionTwo = 2;
			public const int ChannelZero = 0;
			public const int ChannelOne = 1;
			public const int ChannelTwo = 2;
			public const int ChannelThree = 3;
			public const int ChannelFour = 4;
			public const int ChannelFive = 5;
			public const int ChannelSix = 6;
			public const int ChannelSeven = 7;
			public const int ChannelEight = 8;
			public const int ChannelNine = 9;
			public const int LargeBlockSize = 1024;
			public const int DepthZero = 0;
			public const int DepthOne = 1;
			public const int ModeZero = 0;
			public const int ModeOne = 1;
			public const int ModeTwo = 2;
			public const int UnitZero = 0;
			public const int UnitOne = 1;
			public const int UnitTwo = 2;
			public const int IptcReader = 3;
			public const int OrderZero = 0;
			public const int OrderOne = 1;
			public const int OrderTwo = 2;
			public const int MaxUnsignedShort = 65535;
			public const int MaxUnsignedShortMinusOne = 65534;
			public const int HeaderSize = 26;
			public const int SampleBits = 16;
			/// <summary>
			/// ResolutionInfoId through XmpId are resource IDs. Some of them, such as CaptionId
			/// (1008), also mark leaf tags.
			/// </summary>
			public const int ResolutionInfoId = 1005;
			public const int AlphaNamesId = 1006;
			public const int DisplayInfoId = 1007;
			public const int CaptionId = 1008;
			public const int IptcId = 1028;
			public const int ThumbnailOldId = 1033;
			public const int ThumbnailId = 1036;
			public const int IccProfileId = 1039;
			public const int UnicodeAlphaNamesId = 1045;
			public const int TransparencyIndexId = 1047;
			public const int AlphaIdentifiersId = 1053;
			public const int VersionInfoId = 1057;
			public const int XmpId = 1060;
			public const int ColorModeOne = 1;
			public const int ColorModeTwo = 2;
			public const int TypeOne = 1;
			public const int TypeTwo = 2;
			public const int TypeThree = 3;
			public const int TypeFour = 4;
			public const int TypeFive = 5;
			public const int MaxUnsignedShortAlt = 65534;

			/// <summary>
			/// Swaps the two bytes of a 16-bit value, so 0x1234 becomes 0x3412. The shift is done
			/// in int, and the cast keeps the low 16 bits.
			/// </summary>
			public static ushort SwapBytes(ushort value)
			{
				return (ushort)(value << 8 | value >> 8);
			}

			public PhotoshopConstants()
			{
			}

			/// <summary>
			/// Four-character signatures turned into bytes with the default text encoding.
			/// </summary>
			public static byte[] PsdSignature = TextCodec.GetDefaultBytes("8BPS");
			public static byte[] ResourceSignatureBytes = TextCodec.GetDefaultBytes("8BIM");
			public static byte[] Signature64Bytes = TextCodec.GetDefaultBytes("8B64");
			public static byte[] Layer16Signature = TextCodec.GetDefaultBytes("Lr16");
			public static byte[] Layer32Signature = TextCodec.GetDefaultBytes("Lr32");
		}

		/// <summary>
		/// Fields are declared in the same order they are read and written. They are transferred
		/// one at a time rather than as a block, and the resolutions are in 16.16 fixed point.
		/// </summary>
		internal struct PSD_RESOLUTION
		{
			public UInt32 hRes;
			public UInt16 hResUnit;

			public UInt16 widthUnit; 

			public UInt32 vRes;
			public UInt16 vResUnit; 

			public UInt16 heightUnit;
		}
		
		/// <summary>
		/// The first eight fields mirror the 28-byte thumbnail header. lOffset is not read from the
		/// stream but set to the position after the header.
		/// </summary>
		internal struct PSD_THUMBNAIL
		{
			public UInt32 dwFormat;
			public UInt32 dwWidth;
			public UInt32 dwHeight;
			public UInt32 dwWidthBytes;
			public UInt32 dwSize;
			public UInt32 dwCompSize;
			public UInt16 wBpp;
			public UInt16 wPlans;
			public Int32 lOffset;
		}

    #endregion Structures and other Statics.
        
    }
}
