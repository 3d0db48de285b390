/*
 * Reads and writes annotation pages kept one after another in a stream, each page starting with a
 * header that PageContext.a reads and writes. To reach a page, the code reads the first header and
 * then repeatedly skips e minus 132 bytes and reads the next header. ReadBlocks then walks typed
 * entries: mark-attribute records, and named blocks that are attached either to the latest mark
 * attribute or to a page-level list. Afterwards it turns every collected attribute into a mark on
 * the page. WritePage writes a placeholder header, the marks and their blocks, then goes back and
 * patches the header with the real size. The markAttributes and namedBlocks instance fields hold
 * the state shared between these steps.
 */
using ImageGear.ART;
using ImageGear.Core;
using ImageGear.Formats;
using System;
using System.Collections;
using System.IO;

using App.Metadata;

namespace ArtRendering
{
	internal class ArtPageCodec
	{
		public const int FileVersionMajor = 2;
		public const int FileVersionMinor = 2;
		public const int DefaultHeaderLength = 186;
		public const int NoDataFormat = 0;
		public const int NoReservedValue = 0;
		/// <summary>
		/// BuildPageTable rejects any header whose page count f is above this limit, or is zero or
		/// negative.
		/// </summary>
		public const int MaxPageLimit = 30000;
		public const int DefaultMaxSize = 30000;
		public const int DefaultAlignment = 8;
		public const string BlockAnnotationData = "OiAnoDat";
		public const string BlockFileName = "OiFilNam";
		public const string BlockDibPadded = "OiDIB\0\0\0";
		/// <summary>
		/// On read, a block with this name is renamed to BlockDibPadded before dispatch, so both
		/// spellings reach the same parser.
		/// </summary>
		public const string BlockDibAlt = "OiDib\0\0\0";
		public const string BlockGroup = "OiGroup\0";
		public const string BlockIndex = "OiIndex\0";
		public const string BlockAnnotationText = "OiAnText";
		public const string BlockOrientation = "IGOrient";
		public const string BlockAngle = "IGAngle";
		public const string BlockIndexName = "IGIndex";

		/// <summary>
		/// nCount is the zero-based index of the page to load. It is passed on unchanged after the
		/// stream is wrapped.
		/// </summary>
		public void LoadPages(ImGearARTPage iImGearARTPage, Stream stream, int nCount)
		{
			EndianStream nRandomAccessStream = EndianStream.WrapStream(stream);
			LoadPagesFromReader(iImGearARTPage, nRandomAccessStream, nCount);
		}

		internal void LoadPagesFromReader(ImGearARTPage iImGearARTPage, EndianStream d3Stream, int nCount)
		{
			int i = 0;
			PageContext idOfArtFileHeader = null;
			bool bOk = true;

			try
			{
				// This reads the header of the first page at the stream's current position. With
				// nCount 0 the skip loop below is bypassed and this header is the one used.
				idOfArtFileHeader = PageContext.a(d3Stream);

				if (PageContext.a(idOfArtFileHeader) && (nCount > 0))
				{
					// The requested index must be below the header's page count f. For example, f
					// = 3 accepts 0, 1 and 2. The throw is caught below, so nothing is loaded and
					// the caller sees no error.
					if (nCount >= idOfArtFileHeader.f)
					{
						bOk = false;

						throw new Exception();
					}

					for (i = 0; i < nCount; i++)
					{
						// Each pass starts just after the header it has read, skips e minus 132
						// bytes and reads the next header there. For nCount = 2 this skips twice
						// and ends on the third page's header.
						d3Stream.Seek((idOfArtFileHeader.e - 132),
							       IGSeekOrigin.CURRENT);
						idOfArtFileHeader = PageContext.a(d3Stream);
						if (!PageContext.a(idOfArtFileHeader))
						{
							throw new Exception();
						}
					}
				}
			}
			catch (Exception)
			{
				// Any failure, such as reading past the end or an invalid header in the chain,
				// leaves the page untouched without raising an error.
				bOk = false;
			}

			if ((bOk) && (idOfArtFileHeader != null))
			{
				// ReadBlocks is given e minus 132 bytes to consume, starting right after the
				// header just read.
				int nPageDataSize = idOfArtFileHeader.e - 132;
				ReadBlocks(iImGearARTPage, d3Stream, nPageDataSize, idOfArtFileHeader,
						   null);
			}
		}

		internal void ReadBlocks(ImGearARTPage iImGearARTPage, EndianStream d3Stream, int nPageDataSize,
							  PageContext idOfArtFileHeader, ImGearRasterPage iImGearRasterPage)
		{
			ART_NAMED_BLOCK stNamedBlock;
			bool bBreak = false;
			long fileStart;

			ART_FILE_HEADER stFileHeader;
			ART_DATA_HEADER stDataHeader;
			RecordBase markOrBlock = null;
			AnnotationText textBlock = null;
			PageRecord DIBBlock = null;
			TextPayload textBlockEx = null;
			MarkRecord markAttributeBlock = null;
			CalloutPayload calloutBlock = null;
			ImGearPoint[] searchPointsVertices = null;
			ArrowRecord arrowBlock = null;
			EncryptionPayload encryptionBlock = null;
			RulerPointsData rulerBlock = null;
			ProtractorData protractorBlock = null;
			OrientationRecord imageBlock = null;
			OrientationBlock orientationBlock;

			bool bConvertedFromPreviousArtVersion = false;
			bool bHasOrientationInForm = false;
			bool bHasOrientationXmpInForm = false;
			bool bMarkAssinedToForm = false;
			bool bHasMarkAttribute = false;

			int nOrientationMode = 0;
			int nMarkIndex = -1;
			int j = 0;
			bool bApplyOrientation = true;

			int rightSearchPointsVertices = 0;
			int topSearchPointsVertices = 0;
			int leftSearchPointsVertices = 30000;
			int bottomSearchPointsVertices = 30000;

			// The position is captured before the file header is read, so the loop limit below
			// includes those header bytes.
			fileStart = d3Stream.Position;



			// When this compatibility flag is set, reading stops at mark types above 13, and image
			// marks have their hb entries cleared.
			bConvertedFromPreviousArtVersion = ImGearART.CreateControlParams(
				ImGearARTControlParams.WANG_LOAD_COMPATIBILITY).boolValue;
			// Read the ART File header.

			stFileHeader = ART_FILE_HEADER.a(d3Stream);


			// Continue reading until the end of the page data

			while ((d3Stream.Position < (fileStart + nPageDataSize)) && !bBreak)
			{
				if (!bBreak)
				{
					// This is checked at the top of each pass. The attribute that triggers the
					// stop has already been stored, and only the entries after it are dropped.
					if (markAttributeBlock != null)
					{
						if (markAttributeBlock.g > 13)
						{
							if (bConvertedFromPreviousArtVersion)
							{
								bBreak = true;
							}
						}
					}
				}

				byte[] tempBuffer = null;
				// Read in the Data Header
				stDataHeader.dwDataType = (IGArtFileDataTypes)d3Stream.ReadInt32();
				stDataHeader.dwDataSize = d3Stream.ReadInt32();

				switch (stDataHeader.dwDataType)
				{
					case IGArtFileDataTypes.ART_DT_DEFAULT_NAMED_BLOCK:
					case IGArtFileDataTypes.ART_DT_NAMED_BLOCK:
						// Block names are always eight bytes long; shorter names are padded with
						// NUL characters, as the constants show.
						tempBuffer = d3Stream.ReadBytes(8);
						stNamedBlock.szName = NameDecoder.a(8, tempBuffer, 0);
						if (stNamedBlock.szName == "OiDib\0\0\0")
							stNamedBlock.szName = "OiDIB\0\0\0";

						stNamedBlock.dwBlockSize = (uint) (d3Stream.ReadInt32());

						// With data format 0, an extra int32 follows the block size and is
						// discarded. The writer sets format 1, so files it writes never contain
						// this int32.
						if (stFileHeader.dwDataFormat == 0)
						{
							d3Stream.ReadInt32();
						}

						// The block's data begins here. The seek at the end of the case comes back
						// to this point plus dwBlockSize, whatever the parser consumed.
						long blockStart = d3Stream.Position;

						// How the data is parsed depends on the type of the most recent mark
						// attribute. If no attribute has been read yet, this name falls through to
						// the generic FileNameRecord branch at the end.
						if ((stNamedBlock.szName == "OiAnoDat") && (markAttributeBlock != null))
						{
							switch ((ImGearARTMarkType)markAttributeBlock.g)
							{
								// These types parse nothing. markOrBlock is still null (it is
								// cleared after every named block), so null is stored for them,
								// and the seek below skips their data.
								case ImGearARTMarkType.AUDIO:
								case ImGearARTMarkType.FILLED_ELLIPSE:
								case ImGearARTMarkType.HOLLOW_ELLIPSE:
								case ImGearARTMarkType.HOTSPOT:
								case ImGearARTMarkType.REDACTION:
									break;

								case ImGearARTMarkType.ENCRYPTION:
									encryptionBlock = EncryptionPayload.a(d3Stream, stNamedBlock.dwBlockSize);
									markOrBlock = encryptionBlock;
									// The attribute takes the raster page passed to ReadBlocks.
									// This is null when ReadBlocks is called from
									// LoadPagesFromReader.
									markAttributeBlock.ic = iImGearRasterPage;
									break;

								case ImGearARTMarkType.ARROW:
									arrowBlock = ArrowRecord.a(d3Stream,
											     stNamedBlock.dwBlockSize);
									markOrBlock = arrowBlock;
									break;

								case ImGearARTMarkType.RULER:
									rulerBlock = RulerPointsData.a(d3Stream,
											     stNamedBlock.dwBlockSize);
									markOrBlock = rulerBlock;
									break;

								case ImGearARTMarkType.PROTRACTOR:
									protractorBlock = ProtractorData.a(d3Stream,
											        stNamedBlock.dwBlockSize);
									markOrBlock = protractorBlock;
									break;

								case ImGearARTMarkType.CALLOUT:
									calloutBlock = CalloutPayload.a(d3Stream,
											     stNamedBlock.dwBlockSize);
									markOrBlock = calloutBlock;
									break;

								// For point-based marks, the payload's points in gm are made
								// absolute, their bounding box is found, and the mark's h, i, j
								// and k fields are replaced by it.
								case ImGearARTMarkType.LINE:
								case ImGearARTMarkType.FREEHAND_LINE:
								case ImGearARTMarkType.FILLED_POLYGON:
								case ImGearARTMarkType.HOLLOW_POLYGON:
								case ImGearARTMarkType.POLYLINE:
								case ImGearARTMarkType.CURVE:
									// Search the bounds of the points
									calloutBlock = CalloutPayload.a(d3Stream,
											     stNamedBlock.dwBlockSize);
									markOrBlock = calloutBlock;

									topSearchPointsVertices = 0;
									rightSearchPointsVertices = 0;
									leftSearchPointsVertices = 30000;
									bottomSearchPointsVertices = 30000;

									// The points are changed in place inside calloutBlock.gm, the
									// same array that is stored with the block.
									searchPointsVertices = calloutBlock.gm;

									// Math.Min keeps the loop inside the array even when the count
									// b exceeds its length. If the count is 0, the bounds stay at
									// 30000, 30000, 0 and 0 and are written back unchanged.
									int nSearchPointCount = Math.Min(calloutBlock.b,
										searchPointsVertices.Length);

									// Example: with h = 10, i = 20 and points (0,0) and (5,8), the
									// points become (10,20) and (15,28). That gives left 10,
									// bottom 20, right 15 and top 28.
									for (j = 0; j < nSearchPointCount; j++)
									{
										searchPointsVertices[j].Y +=
											markAttributeBlock.i;
										searchPointsVertices[j].X +=
											markAttributeBlock.h;
										if (searchPointsVertices[j].Y >
											topSearchPointsVertices)
											topSearchPointsVertices =
												searchPointsVertices[j].Y;
										if (searchPointsVertices[j].Y <
											bottomSearchPointsVertices)
											bottomSearchPointsVertices =
												searchPointsVertices[j].Y;
										if (searchPointsVertices[j].X >
											rightSearchPointsVertices)
											rightSearchPointsVertices =
												searchPointsVertices[j].X;
										if (searchPointsVertices[j].X <
											leftSearchPointsVertices)
											leftSearchPointsVertices =
												searchPointsVertices[j].X;
									}

									// Update the markAttribute
									markAttributeBlock.h =
										leftSearchPointsVertices;
									// i receives the smallest Y value found, and k, below, the
									// largest.
									markAttributeBlock.i =
										bottomSearchPointsVertices;
									markAttributeBlock.j =
										rightSearchPointsVertices;
									markAttributeBlock.k =
										topSearchPointsVertices;

									// Back to the real points offsets				 
									for (j = 0; j < nSearchPointCount; j++)
									{
										// Subtracting the new h and i makes the points relative
										// again. In the example, h = 10 and i = 20 turn the points
										// back into (0,0) and (5,8).
										searchPointsVertices[j].Y -=
											markAttributeBlock.i;
										searchPointsVertices[j].X -=
											markAttributeBlock.h;
									}

									// Update the Mark Attribute
									if (nMarkIndex >= 0)
										ReplaceMarkAttribute(nMarkIndex, markAttributeBlock);


									break;

								case ImGearARTMarkType.IMAGE_EMBEDDED:
								case ImGearARTMarkType.IMAGE_REFERENCE:
									imageBlock = OrientationRecord.a(d3Stream,
											  stNamedBlock.dwBlockSize);
									markOrBlock = imageBlock;

									if (bConvertedFromPreviousArtVersion)
									{
										// In compatibility mode, the first eight entries of hb are
										// set to 0 after the image block is read.
										for (int index = 0; index < 8; index++)
										{
											imageBlock.hb[index] = 0;
										}
									}

									bMarkAssinedToForm = true;
									break;
							}
						}
						else if (stNamedBlock.szName == "OiAnText")
						{
							// Format 0 stores text as AnnotationText; any other format uses
							// TextPayload.
							if (stFileHeader.dwDataFormat == 0)
							{
								textBlock = AnnotationText.a(d3Stream,
										  stNamedBlock.dwBlockSize);
								markOrBlock = textBlock;

								// b is zeroed unless the three low bytes of d are at least 2, 1
								// and 12, each byte checked on its own. So 0x02010C keeps b, while
								// 0x02010B (low byte 11) and 0x03000F (middle byte 0) both clear
								// it.
								if ((idOfArtFileHeader == null) ||
									((idOfArtFileHeader.d >>
									  16 & 255) < 2) ||
									((idOfArtFileHeader.d >>
									  8 & 255) < 1) ||
									((idOfArtFileHeader.d &
									  255) < 12))
								{
									textBlock.b = 0;
								}
							}
							else
							{
								textBlockEx = TextPayload.a(d3Stream,
											   stNamedBlock.dwBlockSize);
								markOrBlock = textBlockEx;

								if ((idOfArtFileHeader == null) ||
									((idOfArtFileHeader.d >>
									  16 & 255) < 2) ||
									((idOfArtFileHeader.d >>
									  8 & 255) < 1) ||
									((idOfArtFileHeader.d &
									  255) < 12))
								{
									textBlockEx.b = 0;
								}
							}
						}
						else if (stNamedBlock.szName == "OiDIB\0\0\0")
						{
							// remember this is an anotation
							DIBBlock = PageRecord.a(d3Stream,
									    stNamedBlock.dwBlockSize);
							markOrBlock = DIBBlock;
						}
						else if (stNamedBlock.szName == "IGOrient")
						{
							orientationBlock = OrientationBlock.a(d3Stream, 
									       stNamedBlock.dwBlockSize);
							// The mode from the block is the number of 90-degree turns applied,
							// starting from TOP_LEFT.
							nOrientationMode = orientationBlock.b;
							int restOrientation = nOrientationMode;
							if (!bApplyOrientation)
								restOrientation = 0;


							ImGearOrientation orientation;
							orientation = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);

							// Only values 0 to 3 rotate the page. Any other value leaves it at
							// TOP_LEFT; for example, 2 gives two turns.
							if ((restOrientation >= 0) && (restOrientation < 4))
							{
								while ((restOrientation--) > 0)
									orientation.Rotate(ImGearRotationValues.VALUE_90
										);
							}
							
							// The page's orientation is set here, at read time, rather than stored
							// as a named block.
							iImGearARTPage.Orientation.Value = orientation.Value;


							// This skips the rest of the block, on the assumption that
							// OrientationBlock.a read four bytes.
							if (stNamedBlock.dwBlockSize > 4)
								d3Stream.Seek((stNamedBlock.dwBlockSize - 4),
									       IGSeekOrigin.CURRENT);

							bHasOrientationInForm = true;

							// This break leaves the switch at once. The orientation block is
							// therefore never stored, and the seek to blockStart + dwBlockSize
							// below is not run; the skip above is what moves past the block.
							break;
						}
						else if (stNamedBlock.szName == "OiIndex\0")
						{
							// Read the mark index of this anotation
							markOrBlock = IndexBlock.a(d3Stream, 
								       stNamedBlock.dwBlockSize);
						}
						else if (stNamedBlock.szName == "OiGroup\0")
						{
							// Read the Group name of this anotation
							markOrBlock = GroupBlock.a(d3Stream,
									   stNamedBlock.dwBlockSize);
						}
						else
						{
							// Read other unsupported info blocks...
							markOrBlock = FileNameRecord.a(d3Stream,
									   stNamedBlock.dwBlockSize);
						}

						// Add the new mark or info to its attribute
						if ((stDataHeader.dwDataType == IGArtFileDataTypes.ART_DT_NAMED_BLOCK) && (nMarkIndex >= 0))
						{
							// add it to the markattribute block
							UpdateMarkBlock(nMarkIndex, stNamedBlock.szName, markOrBlock,
							  stNamedBlock.dwBlockSize);
						}
						else
						{
							// info block that has nothing to do with marks or
							// orientation
							AddNamedBlock(stNamedBlock.szName, markOrBlock, stNamedBlock.dwBlockSize);
							// An index block stored at page level is also stored under
							// BlockIndexName, so it can be found by either name.
							if (stNamedBlock.szName == "OiIndex\0")
							{
								AddNamedBlock("IGIndex", markOrBlock, stNamedBlock.dwBlockSize);
							}
						}

						// Clearing this here stops a later named block that parses nothing from
						// storing the previous block again.
						markOrBlock = null;

						if (nOrientationMode != 0)
						{
							if (bHasOrientationInForm)
							{
								if (bHasOrientationXmpInForm)
								{
									if (bMarkAssinedToForm)
									{
										bHasOrientationXmpInForm = bMarkAssinedToForm = false;
									}
								}
							}
						}

						// Seeking from blockStart realigns the stream to the next entry, even when
						// a parser read fewer or more bytes than dwBlockSize.
						d3Stream.Seek(blockStart + stNamedBlock.dwBlockSize,
							     IGSeekOrigin.BEGIN);
						break;

					case IGArtFileDataTypes.ART_DT_MARK_ATTRIBUTE:
					{
						// The attribute read here becomes the current one for the named blocks
						// that follow, until the next attribute replaces it.
						markAttributeBlock = MarkRecord.a(d3Stream);

						// With format 0 the attribute is not added to the list, so nMarkIndex
						// keeps its previous value.
						if (stFileHeader.dwDataFormat != 0)
						{
							// Add the new mark to the mark list
							nMarkIndex = AddMarkAttribute(iImGearARTPage, markAttributeBlock);
						}

						bHasMarkAttribute = true;
						break;
					}
				} // switch ends between anotations and info blocks
			} // while end... more data to read

			// If no mark attribute was read, the reset hooks run and no marks are added to the
			// page.
			if (!bHasMarkAttribute)
			{
				ResetReadState();
				ResetWriteState();
				return;
			}

			// Marks are built only after the whole page has been parsed, so each attribute already
			// carries the blocks attached to it.
			foreach (MarkRecord markAttribute in markAttributes)
			{
				AddMarkFromAttribute(iImGearARTPage, markAttribute);
			}
		}

		/// <summary>
		/// Overwrites the page count f in the header at the stream's current position. The stream
		/// is left at that same position, whether or not the update worked.
		/// </summary>
		internal static void SetPageCount(Stream raStream, int nPages)
		{
			long fileStart = raStream.Position;
			EndianStream possiblePageMirror = EndianStream.WrapStream(raStream);
			PageContext idOfArtFileHeader = null;

			try
			{
				idOfArtFileHeader = PageContext.a(possiblePageMirror);
				if (PageContext.a(idOfArtFileHeader))
				{
					idOfArtFileHeader.f = nPages;
					// The header is rewritten in place over the one just read, so only f changes.
					possiblePageMirror.Position = fileStart;
					PageContext.a(idOfArtFileHeader, possiblePageMirror);
				}
			}
			catch (Exception)
			{}

			// The position is restored even after a swallowed exception, so callers can keep
			// reading from where they started.
			raStream.Position = fileStart;
		}


		/// <summary>
		/// Lists the start offset and the size e of every page by walking the header chain. It
		/// returns null on any failure, and the stream position is left unchanged.
		/// </summary>
		internal static PageOffsetTable BuildPageTable(Stream raStream)
		{
			PageOffsetTable entPages = null;
			long fileStart = raStream.Position;
			EndianStream possiblePageMirror = EndianStream.WrapStream(raStream);
			PageContext idOfArtFileHeader = null;
			int i = 0;

			try
			{
				idOfArtFileHeader = PageContext.a(possiblePageMirror);
				if (PageContext.a(idOfArtFileHeader))
				{
					int nPages = idOfArtFileHeader.f;
					// Counts of 0 or less, or above MaxPageLimit, are rejected before any arrays
					// are allocated.
					if ((nPages <= 0) || (nPages > MaxPageLimit))
						throw new Exception();
					entPages = new PageOffsetTable(nPages);
					// The offset is the position after the header was read, minus 132. It is cast
					// to int, so offsets must fit in 32 bits.
					entPages.Offsets[0] = (int) (possiblePageMirror.Position - 132);
					entPages.Sizes[0] = idOfArtFileHeader.e;

					for (i = 1; i < nPages; i++)
					{
						// This uses the same skip as LoadPagesFromReader, so an index in this
						// table matches the nCount that LoadPages expects.
						possiblePageMirror.Seek(
							 (idOfArtFileHeader.e - 132),
							 IGSeekOrigin.CURRENT);

						idOfArtFileHeader = PageContext.a(possiblePageMirror);
						if (!PageContext.a(idOfArtFileHeader))
							throw new Exception();
						entPages.Offsets[i] =
							(int) (possiblePageMirror.Position - 132);
						entPages.Sizes[i] = idOfArtFileHeader.e;
					}
				}

			}
			catch (Exception)
			{
				// A bad header anywhere in the chain discards the whole table, not just the pages
				// after it.
				entPages = null;
			}
			raStream.Position = fileStart;

			return entPages;
		}


		public void SavePage(ImGearARTPage iImGearARTPage, Stream raStream, int nPageCountSize, ImGearSavingModes nSavingMode, bool bSaveOrientation)
		{
			using (EndianStream rasRandomAccessStream = EndianStream.WrapStream(raStream))
			{
				WritePage(iImGearARTPage, rasRandomAccessStream, nPageCountSize, nSavingMode, bSaveOrientation);
			}
		}


		/// <summary>
		/// Writes exactly one page. The header is written twice: first as a placeholder, then again
		/// with the final size, once it is known.
		/// </summary>
		internal void WritePage(ImGearARTPage iImGearARTPage, EndianStream rasRandomAccessStream,
							    int nPageCountSize,
							    ImGearSavingModes nSavingMode,
							    bool bSaveOrientation)
		{
			// save the file header
			long fileStart = rasRandomAccessStream.Position;
			long lEndPos = fileStart;
			PageContext idOfArtFileHeader = new PageContext();

			// A placeholder with e = 0 reserves the header space before the body's size is known.
			idOfArtFileHeader.e = 0;
			PageContext.a(idOfArtFileHeader, rasRandomAccessStream);

			WriteHeadersAndMarks(iImGearARTPage, rasRandomAccessStream, idOfArtFileHeader, bSaveOrientation);

			lEndPos = rasRandomAccessStream.Position;

			// Save the Form Page Header
			idOfArtFileHeader.e = (int) (lEndPos - fileStart);
			// e is the total byte count from the header's own start, header included. For example,
			// a start of 1000 and an end of 1500 give 500. f is always 1 for a page written here.
			idOfArtFileHeader.f = 1;
			rasRandomAccessStream.Seek(fileStart, IGSeekOrigin.BEGIN);
			PageContext.a(idOfArtFileHeader, rasRandomAccessStream);

			// The stream is left at the end of the page, ready for whatever comes next.
			rasRandomAccessStream.Seek(lEndPos, IGSeekOrigin.BEGIN);
		}

		/// <summary>
		/// The file header is written as a reserved value followed by the data format. Next comes
		/// an orientation named block, if the page is rotated. Then each native mark is written as
		/// an attribute record followed by its index and group blocks.
		/// </summary>
		internal void WriteHeadersAndMarks(ImGearARTPage iImGearARTPage, EndianStream stream,
							    PageContext idOfArtFileHeader,
							    bool bSaveOrientation)
		{
			ART_FILE_HEADER stFileHeader;
			int i;

			ART_DATA_HEADER stDataHeader;
			MarkRecord markAttribute;
			int index = 0;
			bool bApplyOrientation = true;

			// Here, saving orientation also turns on compatibility mode: mark types above 13 are
			// skipped, and field o is zeroed.
			bool bWangApplyCompatibility = bSaveOrientation;

			// the art file header
			stFileHeader = CreateFileHeader();

			// The reserved value comes before the data format, the same order ReadBlocks expects
			// from ART_FILE_HEADER.a.
			stream.WriteInt32(stFileHeader.dwReserved);
			stream.WriteInt32(stFileHeader.dwDataFormat);

			bApplyOrientation = ImGearART.CreateControlParams(ImGearARTControlParams.SAVE_ORIENTATION).boolValue;
			bApplyOrientation = true;
			// The orientation is stored as a rotation count. A page with no rotation writes no
			// orientation block at all.
			int nOrientationValue = (int)ImGearOrientation.ToRotation(iImGearARTPage.Orientation.Value);
			if (!bApplyOrientation)
				nOrientationValue = 0;
				
			if (nOrientationValue != 0)
			{
				OrientationBlock orientationBlock = new OrientationBlock(nOrientationValue);

				MarkRecord.a("IGOrient", orientationBlock, stream);
			}

			// go on with ART FILE DATA if any
			foreach (ImGearARTGroup imGearArtGroup in iImGearARTPage.Groups)
			{
				foreach (MarkEntry markAttribute2 in imGearArtGroup.markEntries)
				{
					// Marks that are not native are skipped, so they are lost when the page is
					// saved.
					if (ImGearARTMark.IsNativeMark(markAttribute2.mark))
					{
						markAttribute = CreateMarkAttribute(markAttribute2.mark);

						// This mirrors the reader, which stops at mark types above 13 when the
						// compatibility flag is set.
						if ((markAttribute.g > 13) && (bWangApplyCompatibility))
						{
							continue;
						}

						// The data header is written before the record, as ReadBlocks expects: a
						// type and then a size.
						stDataHeader = CreateDataHeader(index, markAttribute);
						stream.WriteInt32((int)stDataHeader.dwDataType);
						stream.WriteInt32(stDataHeader.dwDataSize);

						if ((bWangApplyCompatibility))
						{
							markAttribute.o = 0;
						}
						markAttribute.p = 0;
						markAttribute.q = 0;
						markAttribute.ia[0] = 0xff83f;
						// Entries 1 to 8 and entry 10 of ia are cleared; entry 9 keeps its value.
						for (i = 1; i <= 8; i++)
							markAttribute.ia[i] = 0;
						markAttribute.ia[10] = 0;

						MarkRecord.a(stream, markAttribute);


						// The index and group blocks are attached only after the record itself has
						// been written with MarkRecord.a.
						var markIndex = new IndexBlock(markAttribute2.markId);
						markAttribute.a("OiIndex\0", markIndex);

						GroupBlock groupName = new GroupBlock(imGearArtGroup.Name);
						markAttribute.a("OiGroup\0", groupName);

						markAttribute.b(stream);
					}
				}
			}
		}

		public void ResetReadState()
		{}


		public void ResetWriteState()
		{}


		ART_FILE_HEADER CreateFileHeader()
		{
			ART_FILE_HEADER artFileHeader;
			// Format 1 means no extra int32 follows each block size, and every mark attribute gets
			// added to markAttributes when the file is read back.
			artFileHeader.dwDataFormat = 1;
			artFileHeader.dwReserved = 0;

			return artFileHeader;
		}

		ART_DATA_HEADER CreateDataHeader(int iMarkIndex, MarkRecord markAttribute)
		{
			ART_DATA_HEADER dataHeader;

			dataHeader.dwDataType = IGArtFileDataTypes.ART_DT_MARK_ATTRIBUTE;
			// Every mark attribute is announced with this same type and a size of 164, whatever
			// index or record is passed in.
			dataHeader.dwDataSize = 164;

			return dataHeader;
		}


		MarkRecord CreateMarkAttribute(ImGearARTMark imGearArtMark)
		{
			MarkRecord gfMarkAttribute = new MarkRecord();

			// Type and bounds are copied first. WriteRecord then fills in the fields that depend
			// on the mark type.
			gfMarkAttribute.g = (int) imGearArtMark.Type;
			gfMarkAttribute.h = imGearArtMark.Bounds.Left;
			gfMarkAttribute.i = imGearArtMark.Bounds.Top;
			gfMarkAttribute.j = imGearArtMark.Bounds.Right;
			gfMarkAttribute.k = imGearArtMark.Bounds.Bottom;

			imGearArtMark.WriteRecord(gfMarkAttribute);

			return gfMarkAttribute;
		}

		// append a named block to the block list
		public void AddNamedBlock(string sName, RecordBase pBlock, uint nSize)
		{
			DataItem pNamedBlock = new DataItem(sName, pBlock);

			namedBlocks.a(pNamedBlock);
		}

		public void UpdateMarkBlock(int nMarkAttributeIndex, string sName, RecordBase pBlock, uint nSize)
		{
			// The index must be one returned by AddMarkAttribute; ArrayList throws
			// ArgumentOutOfRangeException for any other value.
			MarkRecord pMarkAttribute = (MarkRecord) (markAttributes[nMarkAttributeIndex]);

			pMarkAttribute.a(sName, pBlock);
		}

		public void ReplaceMarkAttribute(int index, MarkRecord pMarkAttribute)
		{
			markAttributes[index] = pMarkAttribute;
		}

		public int AddMarkAttribute(ImGearARTPage iImGearARTPage, MarkRecord pMarkAttribute)
		{
			// ArrayList.Add returns the new element's index. ReadBlocks keeps it as nMarkIndex for
			// attaching the named blocks that follow.
			return markAttributes.Add(pMarkAttribute);
		}


		public int AddMarkFromAttribute(ImGearARTPage iImGearARTPage, MarkRecord ptr)
		{
			int iMark = 0;
			ImGearARTMark pMark = null;

			// Each known type code is mapped to its mark class. An unknown code leaves pMark null,
			// and nothing is added to the page.
			switch ((ImGearARTMarkType)ptr.g)
			{
				case ImGearARTMarkType.IMAGE_EMBEDDED:
					pMark = new ImGearARTImageEmb(ptr);
					break;

				case ImGearARTMarkType.IMAGE_REFERENCE:
					pMark = new ImGearARTImageRef(ptr);
					break;

				case ImGearARTMarkType.LINE:
					pMark = new ImGearARTLine(ptr);
					break;

				case ImGearARTMarkType.FREEHAND_LINE:
					pMark = new ImGearARTFreeLine(ptr);
					break;

				case ImGearARTMarkType.HOLLOW_RECTANGLE:
					pMark = new ImGearARTHollowRectangle(ptr);
					break;

				case ImGearARTMarkType.FILLED_RECTANGLE:
					pMark = new ImGearARTFilledRectangle(ptr);
					break;

				case ImGearARTMarkType.TYPED_TEXT:
					pMark = new ImGearARTTypedText(ptr);
					break;

				case ImGearARTMarkType.TEXT_FROM_FILE:
					pMark = new ImGearARTTextFromFile(ptr);
					break;

				case ImGearARTMarkType.TEXT_STAMP:
					pMark = new ImGearARTTextStamp(ptr);
					break;

				case ImGearARTMarkType.ATTACH_A_NOTE:
					pMark = new ImGearARTNote(ptr);
					break;

				case ImGearARTMarkType.FILLED_POLYGON:
					pMark = new ImGearARTFilledPolygon(ptr);
					break;

				case ImGearARTMarkType.HOLLOW_POLYGON:
					pMark = new ImGearARTHollowPolygon(ptr);
					break;

				case ImGearARTMarkType.POLYLINE:
					pMark = new ImGearARTPolyline(ptr);
					break;
				case ImGearARTMarkType.AUDIO:
					pMark = new ImGearARTAudio(ptr);
					break;

				case ImGearARTMarkType.FILLED_ELLIPSE:
					pMark = new ImGearARTFilledEllipse(ptr);
					break;

				case ImGearARTMarkType.HOLLOW_ELLIPSE:
					pMark = new ImGearARTHollowEllipse(ptr);
					break;

				case ImGearARTMarkType.ARROW:
					pMark = new ImGearARTArrow(ptr);
					break;

				case ImGearARTMarkType.HOTSPOT:
					pMark = new ImGearARTHotSpot(ptr);
					break;

				case ImGearARTMarkType.REDACTION:
					pMark = new ImGearARTRedaction(ptr);
					break;

				case ImGearARTMarkType.ENCRYPTION:
					pMark = new ImGearARTEncryption(ptr);
					break;

				case ImGearARTMarkType.RULER:
					pMark = new ImGearARTRuler(ptr);
					break;

				case ImGearARTMarkType.PROTRACTOR:
					pMark = new ImGearARTProtractor(ptr);
					break;

				case ImGearARTMarkType.BUTTON:
					pMark = new ImGearARTButton(ptr);
					break;

				case ImGearARTMarkType.PIN_UP_TEXT:
					pMark = new ImGearARTPinUpText(ptr);
					break;

				case ImGearARTMarkType.HIGHLIGHTER:
					pMark = new ImGearARTHighlighter(ptr);
					break;

				case ImGearARTMarkType.RICH_TEXT:
					pMark = new ImGearARTRichText(ptr);
					break;

				case ImGearARTMarkType.POINT:
					pMark = new ImGearARTPoint(ptr);
					break;

				case ImGearARTMarkType.CURVE:
					pMark = new ImGearARTCurve(ptr);
					break;

				case ImGearARTMarkType.CALLOUT:
					pMark = new ImGearARTTextCallout(ptr);
					break;
			}

			if (pMark != null)
			{
				// The mark is added in image coordinates, using values taken from the attribute
				// through b1 and r.
				MarkEntry pGroupMark = new MarkEntry(pMark,
										   ImGearARTCoordinatesType.IMAGE_COORD,
										   ptr.b1());
				iImGearARTPage._addMark(pGroupMark, ptr.r());
			}

			return iMark;
		}

		/// <summary>
		/// Returns true only if a valid header can be read at the current position. The position is
		/// restored in every case, including when an exception is thrown.
		/// </summary>
		public static bool IsArtStream(Stream raStream)
		{
			bool bOk = false;

			long lSavedPosition = raStream.Position;
			try
			{
				EndianStream possiblePageMirror;
				PageContext idOfArtFileHeader = null;
				possiblePageMirror = EndianStream.WrapStream(raStream);

				idOfArtFileHeader = PageContext.a(possiblePageMirror);
				if (PageContext.a(idOfArtFileHeader))
				{
					bOk = true;
				}
			}
			catch
			{
				bOk = false;
			}

			raStream.Position = lSavedPosition;

			return bOk;
		}

		/// <summary>
		/// Mark attributes collected by ReadBlocks. Indexes into this list are what UpdateMarkBlock
		/// and ReplaceMarkAttribute receive.
		/// </summary>
		private ArrayList markAttributes = new ArrayList();
		/// <summary>
		/// Named blocks with no mark attribute to attach to are collected here at page level.
		/// </summary>
		private BlockWriter namedBlocks = new BlockWriter();

		/// <summary>
		/// Parallel arrays, each PageCount long: entry i holds page i's start offset and its size
		/// e.
		/// </summary>
		internal class PageOffsetTable
		{
			public int[] Offsets;
			public int[] Sizes;
			public int PageCount;

			public PageOffsetTable(int nInPages)
			{
				PageCount = nInPages;
				this.Offsets = new int[PageCount];
				this.Sizes = new int[PageCount];
			}
		}
	} // ArtPageCodec class end
} // ArtRendering namespace end
