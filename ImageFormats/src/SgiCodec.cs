/*
 * Reads and writes SGI raster images for the ImageGear codec framework. Detection checks for the
 * big-endian magic 474 (0x01DA) at offset 0. DecodeHeader parses the fixed 512-byte header into an
 * SgiHeader. CreatePage then picks a color space and channel count from dim and zsize, and
 * DecodePixels reads the optional RLE offset and length tables before filling the page bottom-up,
 * either planar or interleaved. Saving goes through PrepareSavingParams, which sets the accepted
 * 8-bit formats and the RLE flag; WritePage then writes the header with BuildHeader and passes the
 * same SgiOptions, now carrying that header, to BuildImage.
 */
namespace ImageFormats
{
	using System;
	using ImageGear.Core;
	using ImageGear.Formats;

	internal partial class SgiCodec : RasterFormatBase
	{
		/// <summary>
		/// Maps the requested compression to the SGI RLE flag and lists the pixel formats SGI
		/// saving accepts, leaving the page conversion to RasterConversion.PrepareForSave.
		/// Compressions other than AUTO, NONE and RLE return null.
		/// </summary>
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			// AUTO is treated as uncompressed, so RLE is used only when it is asked for
			// explicitly.
			if (compression == ImGearCompressions.AUTO)
				compression = ImGearCompressions.NONE;

			switch (compression)
			{
				case ImGearCompressions.NONE:
				case ImGearCompressions.RLE:
					{
						// frmtOptions must be an SgiOptions; any other type makes this cast throw.
						SgiOptions options = (SgiOptions)frmtOptions;
						options.RLEEnabled = compression != ImGearCompressions.NONE;

						// creating list of supported input color spaces
						System.Collections.ArrayList srcColorSpaces = new System.Collections.ArrayList();
						// Only 8-bit gray, gray-alpha, RGB and RGBA are offered, which matches the
						// one byte per channel sample that BuildHeader declares with bpp 1.
						srcColorSpaces.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 8, 0, null));
						srcColorSpaces.Add(new PixelFormat(ImGearColorSpaceIDs.GyA, 8, 0, null));
						srcColorSpaces.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
						srcColorSpaces.Add(new PixelFormat(ImGearColorSpaceIDs.RGBA, 8, 0, null));

						ConversionResult savingParams = RasterConversion.PrepareForSave(page, srcColorSpaces, saveOptions, allocateBuffers);
						return savingParams;
					}
				default:
					break;
			}
			return null;
		}

		public SgiCodec()
		{
			// AddSavingParamsEvents has an empty body, so construction only runs OpenFlags.
			OpenFlags();
			AddSavingParamsEvents();
		}

		void AddSavingParamsEvents()
		{
		}

		/// <summary>
		/// Reads the first two bytes as a big-endian 16-bit value and compares it with 0x01DA, the
		/// value BuildHeader writes as 474. A stream shorter than two bytes is never detected.
		/// </summary>
		public override bool CanBeDetected(EndianStream stream)
		{
			bool detected = false;

			stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
			if (stream.CheckLength(2))
			{
				short Magic = stream.ReadInt16();
				if (Magic == 0x01DA)
					detected = true;
			}
			// The stream is rewound whether or not it matched, so DecodeHeader starts at the first
			// header byte, which its check for ending at position 512 needs.
			stream.Seek(0, IGSeekOrigin.BEGIN);
			return detected;
		}

		/// <summary>
		/// Chooses the page color space from dim and zsize, then allocates a page with zsize
		/// channels of 8 bits each. The header is changed in place: bpc ends up holding the number
		/// of channels beyond the gray or RGB ones.
		/// </summary>
		public override ImGearRasterPage CreatePage(FormatInfoBase header)
		{
			int i;
			SgiHeader Header = (SgiHeader)header;
			ImGearResolution Resolution = new ImGearResolution();
			Resolution.Units = ImGearResolutionUnits.NO_ABS;
			Resolution.XNumerator = 0;
			Resolution.XDenominator = 1;
			Resolution.YNumerator = 0;
			Resolution.YDenominator = 1;

			ImGearRasterPage dibPage = null;

			// bpc stays 0 unless extra channels follow gray or RGB. For example, dim 3 with zsize
			// 4 gives RGBA and bpc 4 - 3 = 1.
			Header.bpc = 0;
			ImGearColorSpace colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.NONE);
			switch (Header.dim)
			{
				// A dim 1 image is a single row, so ysize and zsize are overwritten with 1 here.
				// The page size and the later row readers both use these adjusted values.
				case 1:
					colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.GyA);
					Header.ysize = 1;
					Header.zsize = 1;
					break;
				case 2:
					// A two-dimensional image with more than one channel is read as gray plus
					// extra channels; for example, zsize 2 gives GyA with bpc 1.
					if (Header.zsize > 1)
					{
						Header.bpc = (ushort)(Header.zsize - 1);
						colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.GyA);
					}
					else
						colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale);
					break;
				// Any other dim is decided by zsize. 2 gives GyA, 3 gives RGB, more than 3 gives
				// RGBA with the surplus in bpc, and 0 or 1 fall back to RGB with bpc 0.
				default:
					if(Header.zsize == 2)
					{
						Header.bpc = (ushort)(Header.zsize - 1);
						colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.GyA);
						break;
					}
					else if(Header.zsize == 3)
					{
						colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
						break;
					}
					else
					{
						if (Header.zsize > 3)
						{
							Header.bpc = (ushort)(Header.zsize - 3);
							colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGBA);
						}
						else
						{
							Header.bpc = 0;
							colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
						}
					}
					break;
			}

			// Each of the zsize channels is 8 bits wide; for example, zsize 3 gives {8,8,8}.
			int[] bpc = new int[Header.zsize];
			for (i = 0; i < Header.zsize; i++)
			{
				bpc[i] = 8;
			}
			if(colorSpace.Value != ImGearColorSpaceIDs.NONE)
			{
				dibPage = new ImGearRasterPage(Header.xsize, Header.ysize, colorSpace, bpc, false);
				// Attaching the SGI tree from DecodeHeader here is what lets GetMetadata find
				// these values when the page is saved again.
				dibPage.Metadata.Child = ((SgiHeader)Header).Metadata;
			}

			return dibPage;
		}

		public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
		{
			// The count is 1 whatever the stream contains.
			return 1;
		}

		/// <summary>
		/// Sums the per-channel bit counts; for example, {8,8,8,8} gives 32 and an empty array
		/// gives 0.
		/// </summary>
		private static int GetTotalBitDepth(int[] BitsPerChannel)
		{
			int TotalBitDepth = 0;
			for (int idx = 0; idx < BitsPerChannel.Length; idx++)
			{
				TotalBitDepth += BitsPerChannel[idx];
			}
			return TotalBitDepth;
		}

		/// <summary>
		/// Copies values from the page's SGI metadata tree into the header being saved, replacing
		/// the defaults BuildHeader set just before. A root is used only when both its format and
		/// its tag equal ImGearSGI. Children that are not leaves are skipped.
		/// </summary>
		private void GetMetadata(ImGearRasterPage Page, SgiHeader Header)
		{
			ImGearMetadataNode Node = Page.Metadata != null ? Page.Metadata.Child : null;
			if (Node != null && Node is ImGearMetadataTree)
			{
				ImGearMetadataTree Root = (ImGearMetadataTree)Node;
				if (Root.Format == ImGearMetadataFormats.ImGearSGI && Root.Tag == (int)ImGearMetadataFormats.ImGearSGI)
				{
					foreach (ImGearMetadataNode item in Root.Children)
					{
						if (item is ImGearMetadataLeaf)
						{
							ImGearMetadataLeaf Entity = (ImGearMetadataLeaf)item;
							// The first leaf with another format ends the scan, so all later
							// children are ignored too.
							if (Entity.Format != ImGearMetadataFormats.ImGearSGI)
								break;
							// Magic, dim, size and colormap leaves fall to default, so those
							// fields always come from the page being written.
							switch ((ImGearSGITagIDs)(Entity.Tag))
							{
								case ImGearSGITagIDs.TAG_RLE:
									// These unboxing casts need exactly the types DecodeHeader
									// stored: byte for rle and bpp, UInt32 for pixmin and pixmax,
									// and byte[] for the text fields. Any other type throws.
									Header.rle = (byte)Entity.Data;
									break;

								case ImGearSGITagIDs.TAG_BPP:
									Header.bpp = (byte)Entity.Data;
									break;

								case ImGearSGITagIDs.TAG_PIXMIN:
									Header.pixmin = (UInt32)Entity.Data;
									break;

								case ImGearSGITagIDs.TAG_PIXMAX:
									Header.pixmax = (UInt32)Entity.Data;
									break;

								case ImGearSGITagIDs.TAG_DUMMY:
									Header.dummy = (byte[])Entity.Data;
									break;

								case ImGearSGITagIDs.TAG_IMAGENAME:
									Header.imagename = (byte[])Entity.Data;
									break;

								case ImGearSGITagIDs.TAG_PAD:
									Header.pad = (byte[])Entity.Data;
									break;

								default:
									break;
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Builds an SgiHeader for the page and writes it big-endian in the same field order
		/// DecodeHeader reads. The header is then kept on options for the image step.
		/// </summary>
		private void BuildHeader(ImGearRasterPage Page, EndianStream igStream, int PageNum, SgiOptions options, ConversionResult savingParams)
		{
			igStream.ByteOrder = IGByteOrder.BIG_ENDIAN;
			int bpc, zsize;
			bool alpha, gray;
			SgiHeader Header = new SgiHeader();
			// 474 is 0x01DA, the magic that CanBeDetected and DecodeHeader test for.
			Header.magic = 474;
			if (options.RLEEnabled)
			{
				Header.rle = 1;
			}
			else
			{
				Header.rle = 0;
			}
			Header.bpp = 1;
			// The size fields are 16 bits wide, so the ushort cast keeps only the low 16 bits of
			// the width and height.
			Header.xsize = (ushort)Page.DIB.Width;
			Header.ysize = (ushort)Page.DIB.Height;
			GetSaveImageProperties(Page, savingParams, out zsize, out alpha, out gray);
			Header.zsize = (ushort)zsize;
			// One channel is written as dim 2 and more as dim 3, which CreatePage maps back to
			// Grayscale, or to GyA, RGB or RGBA, on load.
			if (Header.zsize == 1)
				Header.dim = 2;
			else
				Header.dim = 3;
			// Defaults of 0 and 255 cover the 8-bit range. GetMetadata runs after these lines, so
			// values carried over from a loaded file replace them.
			Header.pixmin = 0;
			Header.pixmax = 255;
			Header.colormap = 0;
			GetMetadata(Page, Header);
			// The storage flag follows the compression the data is written with, not the loaded file's.
			Header.rle = (byte)(options.RLEEnabled ? 1 : 0);
			// if possible, save FileName
			if (igStream.BaseIO is System.IO.FileStream)
			{
				// Only the text after the last backslash is kept as the image name, and a path
				// with no backslash is stored whole. Either way this replaces any name copied from
				// metadata.
				string path = ((System.IO.FileStream)igStream.BaseIO).Name;
				int idx = path.LastIndexOf(@"\");
				if (idx >= 0)
				{
					Header.imagename = TextCodec.GetDefaultBytes(path.Remove(0, idx + 1));
				}
				else
				{
					Header.imagename = TextCodec.GetDefaultBytes(path);
				}
			}
			igStream.WriteInt16((short)Header.magic);
			igStream.WriteByteValue(Header.rle);
			igStream.WriteByteValue(Header.bpp);
			igStream.WriteInt16((short)Header.dim);
			igStream.WriteInt16((short)Header.xsize);
			igStream.WriteInt16((short)Header.ysize);
			igStream.WriteInt16((short)Header.zsize);
			igStream.WriteInt32((Int32)Header.pixmin);
			igStream.WriteInt32((Int32)Header.pixmax);
			// The fixed fields take 2+1+1+2+2+2+2+4+4 = 20 bytes. With widths 4, 80 and 404 plus
			// the 4-byte colormap, the header totals 512 bytes.
			PaddedWriteHelper.WritePadded(igStream, Header.dummy, 4);
			PaddedWriteHelper.WritePadded(igStream, Header.imagename, 80);
			igStream.WriteInt32((Int32)Header.colormap);
			PaddedWriteHelper.WritePadded(igStream, Header.pad, 404);
			// WritePage passes this same options object straight to BuildImage, so the header
			// written here goes with it.
			options.Header = Header;
		}

		/// <summary>
		/// RLE-encodes Dest in SGI packets. A byte with the high bit set is followed by that many
		/// literal bytes; a byte with the high bit clear is followed by one byte repeated that many
		/// times. Each count is at most 127. Only runs of three or more equal bytes become repeats;
		/// shorter ones join the pending literal.
		/// </summary>
		private static void RLECompress(EndianStream igStream, byte[] Dest)
		{
			int run, i, Remainder;
			int ByteCount = Dest.Length;
			int Offset = 0;
			// run counts the pending literal bytes from Offset. After a repeat is written, Offset
			// moves past it, ByteCount shrinks to the bytes left, and run is reset to -1 so the
			// loop increment restarts it at 0.
			for (run = 0; run < ByteCount; run++)
			{
				for (i = run; i < ByteCount - 1; i++)
				{
					if (Dest[Offset + i] != Dest[Offset + i + 1])
					{
						break;
					}
				}
				// Here i is one past the last byte equal to Dest[Offset + run], so i - run is the
				// length of the equal run.
				i++;
				// For A B C C C C D, the run at index 2 has length 4, so 0x82 A B and then 0x04 C
				// are written. The remaining D is flushed after the loop as 0x81 D.
				if (i - run > 2)
				{
					// The literal bytes before the repeat are flushed first in pieces of up to
					// 127; for example, 300 bytes go out as 127, 127 and 46.
					Remainder = run;
					for (; Remainder > 0; Remainder -= 127)
					{
						byte count = (byte)(Remainder > 127 ? 127 : Remainder);
						igStream.WriteByteValue((byte)(0x80 | count));
						// copy non-repeating bytes to output stream
						for (int j = 0; j < count; j++)
						{
							igStream.WriteByteValue(Dest[Offset++]);
						}
					}
					// Each repeat piece is written as a count followed by the byte, and Offset
					// skips the whole piece.
					Remainder = i - run;
					for (; Remainder > 0; Remainder -= 127)
					{
						byte count = (byte)(Remainder > 127 ? 127 : Remainder);
						igStream.WriteByteValue(count);
						igStream.WriteByteValue(Dest[Offset]);
						Offset += count;
					}
					ByteCount -= i;
					run = -1;
				}
			}

			// copy rest of non-repeating bytes to output stream
			for (; run > 0; run -= 127)
			{
				byte count = (byte)(run > 127 ? 127 : run);
				igStream.WriteByteValue((byte)(0x80 | count));
				// copy non-repeating bytes to output stream
				for (int j = 0; j < count; j++)
				{
					igStream.WriteByteValue(Dest[Offset++]);
				}
			}
		}

		public override void WritePage(ImGearRasterPage Page, EndianStream igStream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			// The saving parameters are disposed only after both the header and the image have
			// been written.
			using (ConversionResult savingParams = GetSavingParams(Page, frmtOptions, Compression, saveOptions))
			{
				// A null result means no usable saving parameters, which is reported as
				// INVALID_COMPRESSION.
				if (savingParams == null)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", 18, (int)Compression);

				SgiOptions options = (SgiOptions)frmtOptions;
				// The flag is derived from Compression again, so AUTO saves uncompressed here, as
				// it does in PrepareSavingParams.
				if (Compression == ImGearCompressions.RLE)
				{
					options.RLEEnabled = true;
				}
				else
				{
					options.RLEEnabled = false;
				}

				// The header must come first: it occupies the first 512 bytes and leaves
				// options.Header set for BuildImage.
				BuildHeader(Page, igStream, PageNum, options, savingParams);
				BuildImage(Page, igStream, options, savingParams);
			}
		}

		public override Codecs.FormatOptions GetOptions()
		{
			// PrepareSavingParams and WritePage cast the options they receive back to this type.
			SgiOptions FrmtOptions = new SgiOptions();
			return FrmtOptions;
		}

		/// <summary>
		/// Reads the 512-byte big-endian header and validates it. The metadata tree is created in
		/// any case; ReadMetaData decides only whether every field is also added as a leaf.
		/// </summary>
		public override FormatInfoBase DecodeHeader(EndianStream igStream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
		{
			SgiHeader Header = new SgiHeader();
			igStream.ByteOrder = IGByteOrder.BIG_ENDIAN;
			Header.magic = (ushort)igStream.ReadInt16();
			Header.rle = igStream.ReadByte();
			Header.bpp = igStream.ReadByte();
			Header.dim = (ushort)igStream.ReadInt16();
			Header.xsize = (ushort)igStream.ReadInt16();
			Header.ysize = (ushort)igStream.ReadInt16();
			Header.zsize = (ushort)igStream.ReadInt16();
			Header.pixmin = (UInt32)igStream.ReadInt32();
			Header.pixmax = (UInt32)igStream.ReadInt32();
			Header.dummy = igStream.ReadBytes(4);
			Header.imagename = igStream.ReadBytes(80);
			Header.colormap = (UInt32)igStream.ReadInt32();
			Header.pad = igStream.ReadBytes(404);
			// The fields total 512 bytes, so this holds only when reading began at offset 0. A
			// wrong position is reported before a wrong magic.
			if (igStream.Position != 512)
			{
				ImGearException.ThrowError(ImGearErrorCodes.DATA_STREAM_INCOMPLETE, "Invalid stream position.", (int)igStream.Position);
			}
			if (Header.magic != 0x01DA)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid file type.", (int)Header.magic);
			}
			// Only colormap 3 is rejected here. DecodePixels later accepts just 0 and 1, so a
			// value such as 2 passes here but fails there.
			if (Header.colormap == 3)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid color map.", (int)Header.colormap);
			}
			else
			{
				// Format and tag are both ImGearSGI, the pair GetMetadata requires when the page
				// is saved.
				Header.Metadata = new ImGearMetadataTree((ImGearMetadataFormats.ImGearSGI), (int)ImGearMetadataFormats.ImGearSGI);
				if (ReadMetaData)
				{
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_MAGIC), (object)Header.magic, ImGearNativeDataTypes.UINT16, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_RLE), (object)Header.rle, ImGearNativeDataTypes.UINT8, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_BPP), (object)Header.bpp, ImGearNativeDataTypes.UINT8, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_DIM), (object)Header.dim, ImGearNativeDataTypes.UINT16, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_XSIZE), (object)Header.xsize, ImGearNativeDataTypes.UINT16, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_YSIZE), (object)Header.ysize, ImGearNativeDataTypes.UINT16, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_ZSIZE), (object)Header.zsize, ImGearNativeDataTypes.UINT16, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_PIXMIN), (object)Header.pixmin, ImGearNativeDataTypes.UINT32, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_PIXMAX), (object)Header.pixmax, ImGearNativeDataTypes.UINT32, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_DUMMY), (object)Header.dummy, ImGearNativeDataTypes.STRING, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_IMAGENAME), (object)Header.imagename, ImGearNativeDataTypes.STRING, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_COLORMAP), (object)Header.colormap, ImGearNativeDataTypes.UINT32, false));
					((FormatInfoBase)Header).Metadata.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)(ImGearMetadataFormats.ImGearSGI), (int)(ImGearSGITagIDs.TAG_PAD), (object)Header.pad, ImGearNativeDataTypes.STRING, false));
				}
			}
			return (FormatInfoBase)Header;
		}
		private static void WriteRLEBytes(RowDecoder reader, EndianStream Stream, byte[] Dest, int count, int offset)
		{
		}
		/// <summary>
		/// Decodes one SGI RLE row from Src into Dest. Remainder is the compressed bytes still
		/// unread and MaxCount the output bytes still allowed. Decoding stops when either runs out,
		/// when fewer than two source bytes remain, on a literal count of 0, or when a packet would
		/// exceed MaxCount. For example, Src 0x82 A B 0x04 C with MaxCount 6 gives A B C C C C.
		/// </summary>
		private static void readByteRun(byte[] Src, byte[] Dest, int Remainder, int MaxCount)
		{
			int i;
			int StreamOffset = 0;
			int DestOffset = 0;
			int SrcCount = Src.Length;

			if (Remainder <= 0)
				return;

			while ((Remainder > 0) && (MaxCount > 0) && (StreamOffset < SrcCount - 1))
			{
				// The low 7 bits are the count. High bit set means Count literal bytes follow;
				// clear means the next byte repeats Count times.
				byte Count = (byte)(Src[StreamOffset] & 0x7f);
				if ((Src[StreamOffset] & 0x80) != 0)
				{
					if (Count == 0)
						break;
					if (MaxCount < Count)
						break;
					for (i = 0; i < Count; i++)
					{
						int index = StreamOffset + i + 1;
						// A literal cut short by the end of Src copies only the bytes present, but
						// the offsets still advance by the full Count.
						if (index >= SrcCount)
							break;
						Dest[DestOffset + i] = Src[StreamOffset + i + 1];
					}
					StreamOffset += Count + 1;
					DestOffset += Count;
					Remainder -= Count + 1;
					MaxCount -= Count;
					continue;
				}
				if (MaxCount < Count)
				{
					break;
				}
				// A repeat packet with count 0 writes nothing but still consumes its two bytes.
				for (i = 0; i < Count; i++)
				{
					Dest[DestOffset + i] = Src[StreamOffset + 1];
				}
				StreamOffset += 2;
				DestOffset += Count;
				Remainder -= 2;
				MaxCount -= Count;
			}

		}
		/// <summary>
		/// Fills each raster row with the channels one after another: all width bytes of channel 0,
		/// then channel 1, and so on. DecodePixels uses this only for pages whose color space has
		/// CMYK in its low byte.
		/// </summary>
		private static void ReadPlanars(ImGearRasterPage Page, EndianStream igStream, FormatInfoBase header)
		{
			int i;
			bool bRLEEnabled;
			SgiHeader Header = (SgiHeader)header;
			// Only rle == 1 selects compressed reading; any other value is read as uncompressed.
			if (Header.rle == 1)
			{
				bRLEEnabled = true;
			}
			else
			{
				bRLEEnabled = false;
			}

			// read row by row inverting each row
			int width = Header.xsize;
			int h = Header.ysize;
			byte[][] value = new byte[Header.zsize][];
			byte[][] values = new byte[Header.zsize][];

			if (bRLEEnabled)
			{
				for (i = 0; i < Header.zsize; i++)
				{
					// Decode buffers are width*2+1 bytes, larger than the width that readByteRun
					// writes at most.
					value[i] = new byte[width * 2 + 1];
				}
			}
			for (int Row = 0; Row < h; Row++)
			{
				if (bRLEEnabled)
				{
					for (i = 0; i < Header.zsize; i++)
					{
						// The tables are indexed channel * ysize + row, so all rows of channel 0
						// come first. For example, with ysize 100, row 5 of channel 2 is entry
						// 205.
						igStream.Seek(Header.StartLength[i * Header.ysize + Row], IGSeekOrigin.BEGIN);
						values[i] = igStream.ReadBytes((int)Header.LengthAddress[i * Header.ysize + Row]);
						readByteRun(values[i], value[i], values[i].Length, width);
					}
				}
				else
				{
					int offset = (int)igStream.Position;

					for (i = 0; i < Header.zsize; i++)
					{
						value[i] = igStream.ReadBytes(width);
						igStream.Seek((long)(offset + i * width * Header.ysize), IGSeekOrigin.BEGIN);
					}
				}
				// With h 100, file row 0 fills raster row 99 and file row 99 fills raster row 0.
				ImGearArrayRef Buffer = (ImGearArrayRef)Page.DIB.GetRaster(h - Row - 1);
				for (i = 0; i < Header.zsize; i++)
				{
					System.Buffer.BlockCopy(value[i], 0, Buffer.Content, Buffer.Offset, value[i].Length);
					// Moving Buffer.Offset by width places the next channel's row right after this
					// one within the same raster row.
					Buffer.Offset += width;
				}
			}
		}

		/// <summary>
		/// Fills each raster row with channels interleaved per pixel; this path serves every color
		/// space except CMYK. Compressed rows are found through the offset and length tables, and
		/// uncompressed rows through one RleRowReader per channel.
		/// </summary>
		private static void ReadInterleaved(ImGearRasterPage Page, EndianStream igStream, FormatInfoBase header)
		{
			int i, j;
			bool bRLEEnabled;
			RleRowReader[] SGIreaders = null;
			SgiHeader Header = (SgiHeader)header;
			if (Header.rle == 1)
			{
				bRLEEnabled = true;
				new TwosComplementRunRules();
			}
			else
			{
				bRLEEnabled = false;
			}
			int width = Header.xsize;
			int h = Header.ysize;

			// read row by row inverting each row
			byte[][] value = new byte[Header.zsize][];
			byte[][] values = new byte[Header.zsize][];

			if (bRLEEnabled)
			{
				for (i = 0; i < Header.zsize; i++)
				{
					value[i] = new byte[width * 2 + 1];
				}
			}
			else
			{
				// Each reader is created at the current position, after which the stream skips one
				// plane of width*ysize bytes. So with width 10 and ysize 4, the readers are
				// created 0, 40 and 80 bytes past the first.
				SGIreaders = new RleRowReader[Header.zsize];
				for (i = 0; i < Header.zsize; i++)
				{
					SGIreaders[i] = new RleRowReader(igStream);
					igStream.Seek(width * Header.ysize, IGSeekOrigin.CURRENT);
				}
			}
			for (int row = 0; row < h; row++)
			{
				if (bRLEEnabled)
				{
					for (i = 0; i < Header.zsize; i++)
					{
						// Same channel * ysize + row indexing as in ReadPlanars.
						igStream.Seek(Header.StartLength[i * Header.ysize + row], IGSeekOrigin.BEGIN);
						values[i] = igStream.ReadBytes((int)Header.LengthAddress[i * Header.ysize + row]);
						readByteRun(values[i], (byte[])value[i], values[i].Length, width);
					}
				}
				else
				{
					for (i = 0; i < Header.zsize; i++)
					{
						SGIreaders[i].SeekRowStart();
						value[i] = SGIreaders[i].Stream.ReadBytes(width);
						SGIreaders[i].SeekRowEnd();
					}
				}

				ImGearArrayRef Buffer = (ImGearArrayRef)Page.DIB.GetRaster(h - row - 1);
				byte[] data = (byte[])Buffer.Content;
				for (i = 0; i < Header.zsize; i++)
				{
					// Channel i's byte for pixel j goes to Buffer.Offset + i + j*zsize. With zsize
					// 3, planes R, G and B become R0 G0 B0 R1 G1 B1.
					int DstOffset = Buffer.Offset + i;
					int SrcOffset = 0;
					byte[] val = value[i];
					for (j = 0; j < Header.xsize; j++)
					{
						data[DstOffset] = val[SrcOffset];
						DstOffset += Header.zsize;
						SrcOffset++;
					}
				}
			}
		}
		/// <summary>
		/// Sets the palette from colormap and loads the RLE tables when the image is compressed,
		/// then chooses planar or interleaved reading from the page color space. The tables are
		/// read from the current position, which must be just after the header, and use the
		/// big-endian order DecodeHeader set on the stream.
		/// </summary>
		public override void DecodePixels(ImGearRasterPage Page, EndianStream igStream, FormatInfoBase Header)
		{
			int j, i;
			ImGearRGBQuad[] values = null;
			SgiHeader bHeader = (SgiHeader)Header;

			switch (bHeader.colormap)
			{
				case 0:
					{
						// Only a page whose color space has CMYK in its low byte gets a 256-entry
						// gray ramp; every other page gets a null palette.
						if (((int)(Page.DIB.ColorSpace.Value) & 0xFF) == (int)ImGearColorSpaceIDs.CMYK)
						{
							values = new ImGearRGBQuad[256];
							for (i = 0; i < 256; i++)
								values[i].Red = values[i].Green = values[i].Blue = (byte)i;
						}
					}
					break;
				case 1:
					break;
				default:
					ImGearException.ThrowError(ImGearErrorCodes.DATA_STREAM_INCOMPLETE, "Invalid color map.", (int)bHeader.colormap);
					break;
			}

			Page.DIB.Palette = values;

			if (bHeader.rle == 1)
			{
				// The file holds one 32-bit start offset per row per channel, followed by one
				// length for each. For example, ysize 100 and zsize 3 give 300 offsets and 300
				// lengths, 2400 bytes in all, from offset 512 to 2912. The entries are filled in
				// file order, and StartLength serves as seek positions and LengthAddress as byte
				// counts.
				int count = bHeader.ysize * bHeader.zsize;
				int count2 = bHeader.ysize * bHeader.zsize;
				bHeader.StartLength = new UInt32[count];
				bHeader.LengthAddress = new UInt32[count2];
				int Address = 0;
				for (i = 0; i < bHeader.ysize; i++)
				{
					for (j = 0; j < bHeader.zsize; j++)
					{
						bHeader.StartLength[Address++] = (UInt32)igStream.ReadInt32();
					}
				}
				Address = 0;
				for (i = 0; i < bHeader.ysize; i++)
				{
					for (j = 0; j < bHeader.zsize; j++)
					{
						bHeader.LengthAddress[Address++] = (UInt32)igStream.ReadInt32();
					}
				}
			}
			// Same CMYK test as for the palette, so the planar layout and the gray ramp always go
			// together.
			if (((int)(Page.DIB.ColorSpace.Value) & 0xFF) == (int)ImGearColorSpaceIDs.CMYK)
			{
				ReadPlanars(Page, igStream, Header);
			}
			else
			{
				ReadInterleaved(Page, igStream, Header);
			}
		}

		private partial class SgiHeader : FormatInfoBase
		{
			/// <summary>
			/// Returns information about the types of compressions that can be used for this page (actually for this image format).
			/// </summary>
			public override ImGearCompressions CommonCompression
			{
				// Only an rle value of 1 reports RLE, the same test ReadPlanars and
				// ReadInterleaved use to choose compressed reading.
				get
				{
					if (rle == 1)
						return ImGearCompressions.RLE;
					return ImGearCompressions.NONE;
				}
			}

			public SgiHeader()
			{
			}
		}

		private partial class SgiOptions : Codecs.FormatOptions
		{
			public SgiOptions()
			{
			}
		}
	}
}
