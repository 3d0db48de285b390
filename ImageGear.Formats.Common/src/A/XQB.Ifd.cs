using System;
using System.IO;
using System.Collections.Generic;
using System.Security;

using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;
namespace A
{
	internal partial class XQB : BAB
	{
	
		public partial class NQB : YZ
		{
            public void OQ(ImGearMetadataHead head, QQB settings)
			{
				ImGearMetadataTree root = (ImGearMetadataTree)head.Child;
				ImGearMetadataLeaf leaf = null;

				if (root == null)
					return;


                // find the lmpi information
                if (root.Format == ImGearMetadataFormats.LMPI || root.Format == ImGearMetadataFormats.PSIR)
                {
                    // A PSIR root is searched for its nested LMPI tree. An LMPI root is used
                    // directly.
                    ImGearMetadataTree lmpiTree = (root.Format == ImGearMetadataFormats.LMPI) ? root : (root.Format == ImGearMetadataFormats.PSIR) ? root.Children.M(ImGearMetadataFormats.LMPI) : null;
                    if (lmpiTree != null)
					{
						for (Int32 i = 0; i < lmpiTree.Children.Count; i++)
						{
							ImGearMetadataNode node = lmpiTree.Children[i];
						    if (node is ImGearMetadataLeaf) 
                                leaf = (ImGearMetadataLeaf)node;
                            else
						    {
						        switch (node.Tag)
						        {
                                    case 0x8649:
                                        // the photoshop resources are not copied
                                        continue;
                                    case 0x83BB:
									    // The IPTC subtree is flattened to bytes and stored as a
									    // single byte leaf.
									    Byte[] data = XWB.M((ImGearMetadataTree)node);
									    leaf = new ImGearMetadataLeaf(ImGearMetadataFormats.LMPI, 0x83BB, data, ImGearNativeDataTypes.Byte, false);
                                        break;
                                    default:
                                        leaf = null;
                                        break;
                                }
						    }
					        if (leaf != null)
						        // add the leaf if it is written in a valid format; tiles are not copied
						        if (PQ(leaf))
							        if (leaf.Tag != 322 && leaf.Tag != 323 && leaf.Tag != 325 && leaf.Tag != 324)
								        JQ(leaf);
					    }
					}
				}
                else if (root.Format == ImGearMetadataFormats.JPEG)
                {
                    ImGearMetadataTree exifTree;
                    // find the exif information
                    if (settings.Q)
                    {
                        exifTree = root.Children.M(new Enum[]{ImGearJPEGTagIDs.Application1, (ImGearTIFTagIDs)20 });
                        if (exifTree != null)
                        {
                            for (Int32 i = 0; i < exifTree.Children.Count; i++)
                            {
                                ImGearMetadataNode node = exifTree.Children[i];
                                if (node is ImGearMetadataLeaf)
                                {
                                    leaf = (ImGearMetadataLeaf)node;
                                    if (leaf != null)
                                        if (PQ(leaf))
                                            JQ(leaf);
                                }
                            }
                        }
                    }
                    ImGearMetadataTree iptcTree = root.Children.M(new Enum[] {(ImGearJPEGTagIDs)0xFFED, (ImGearJPEGTagIDs)0x187, (ImGearPHOTOSHOPTagIDs)0x404, (ImGearPHOTOSHOPTagIDs)0x404});
                    if (iptcTree != null)
                    {
                        Byte[] iptcData = XWB.M(iptcTree);
                        leaf = new ImGearMetadataLeaf(ImGearMetadataFormats.LMPI, 0x83BB, iptcData, ImGearNativeDataTypes.Byte, false);
                        if (PQ(leaf))
                            JQ(leaf);
                    }

                }

                // record the exif and gps ifd tags
                if (settings.P || (settings.Q && YPB.EB(head)))
                {
                    // The offset is written as 0 here and is expected to be filled in once the
                    // EXIF IFD is placed.
                    JQ((ImGearTIFTagIDs)34665, 0, ImGearNativeDataTypes.UInt32);

                    if (settings.Q)
                    {
                        ImGearMetadataTree infoTree = YPB.CB(head);
                        if (infoTree != null)
                        {
                            ImGearMetadataTree fileInfo = infoTree.Children.M(ImGearMetadataFormats.FileInfo);
                            if (fileInfo != null)
                            {
                                JQ((ImGearTIFTagIDs)34853, 0, ImGearNativeDataTypes.Int32);
                            }
                        }
                    }
                }
            }
            public static bool PQ(ImGearMetadataLeaf leaf)
			{
				// Only leaves whose NativeType is a member of ImGearNativeDataTypes can be
				// checked. Any other type object is rejected.
				if (!(leaf.NativeType is ImGearNativeDataTypes))
					return false;
				
				Boolean valid = false;
                switch ((ImGearNativeDataTypes)(leaf.NativeType))
                {
					case ImGearNativeDataTypes.Byte:
					case ImGearNativeDataTypes.SByte:
					case ImGearNativeDataTypes.NoType:
					case ImGearNativeDataTypes.BIT:
						// The CLR type of the data must match the declared native type, so that
						// serialization can convert it. Float, Double and String accept only
						// single values, not arrays.
						if (leaf.Data is Byte || leaf.Data is SByte || leaf.Data is Byte[] || leaf.Data is SByte[])
							valid = true;
						break;
					case ImGearNativeDataTypes.UShort:
					case ImGearNativeDataTypes.HalfFloat:
						if (leaf.Data is Int16 || leaf.Data is UInt16 || leaf.Data is Int16[] || leaf.Data is UInt16[])
							valid = true;
						break;
					case ImGearNativeDataTypes.UInt32:
					case ImGearNativeDataTypes.Int32:
						if (leaf.Data is Int32 || leaf.Data is UInt32 || leaf.Data is Int32[] || leaf.Data is UInt32[])
							valid = true;
						break;
					case ImGearNativeDataTypes.UInt64:
					case ImGearNativeDataTypes.Int64:
						if (leaf.Data is Int64 || leaf.Data is UInt64 || leaf.Data is Int64[] || leaf.Data is UInt64[])
							valid = true;
						break;
					case ImGearNativeDataTypes.Rational:
					case ImGearNativeDataTypes.srational:
						if (leaf.Data is ImGearRationalInt || leaf.Data is ImGearRationalInt[])
							valid = true;
						break;
					case ImGearNativeDataTypes.String:
						if (leaf.Data is String)
							valid = true;
						break;
					case ImGearNativeDataTypes.Float:
						if (leaf.Data is Single)
							valid = true;
						break;
					case ImGearNativeDataTypes.Double:
						if (leaf.Data is Double)
							valid = true;
						break;
				}
				return valid;
			}
            public void QQ(Int32 delta)
			{
                // Shifts every stored data offset down by delta before the offsets are copied into
                // the strip or tile offset leaf.
                for(Int32 i=0; i < ZG.Length; i++)
                    ZG[i] -= delta;

                ImGearMetadataLeaf leaf;
                ImGearTIFTagIDs tag;

                if (!GI)
                {
                    tag = (ImGearTIFTagIDs)273;
                }
                else
                {
                    tag = (ImGearTIFTagIDs)324;
                }
                // Removes whichever layout, tiles or strips, the directory is not using, so only
                // one set of offset and count tags is left.
                if (!GI)
				{
                    IQ((ImGearTIFTagIDs)324);
					IQ((ImGearTIFTagIDs)325);
				}
				else
				{
					IQ((ImGearTIFTagIDs)273);
					IQ((ImGearTIFTagIDs)279);
                    IQ((ImGearTIFTagIDs)278);
                }
                leaf = KP(tag);
                if (leaf != null)
                {
                    if (leaf.Data is Int32[]) 
                    {
                        Int32[] offsets = (Int32[])leaf.Data;
                        // The values are copied into the existing Int32[] array in place. The leaf
                        // is left unchanged if its data has any other array type.
                        ZG.CopyTo(offsets, 0);
                    }
                }
                if (!GI)
	            {
	                tag = (ImGearTIFTagIDs)279;
	            }
	            else
	            {
	                tag = (ImGearTIFTagIDs)325;
	            }
                leaf = KP(tag);
                if (leaf != null)
                {
                    if (leaf.Data is Int32[])
                    {
                        Int32[] counts = (Int32[])leaf.Data;
                        BI.CopyTo(counts, 0);
                    }
                }
            }
            private UInt32[] RQ(UInt32[] values, Int32 count)
			{
				UInt32[] result = values;
				// Pads the array to count by repeating its last value. Example: {1,2} with count 4
				// gives {1,2,2,2}. A null array or one longer than count throws.
				if (values != null && values.Length <= count)
				{
					for (Int32 i = values.Length; i < count; i++)
					{
						// The resize uses the current length plus one, so each turn of the loop
						// adds one value.
						result = (UInt32[])global::A.DAB.K(result, result.Length + 1);
						result[result.Length - 1] = result[result.Length - 2];
					}
				}
				else
				{
					ImGearException.ThrowError(ImGearErrorCodes.Insufficient, QYB.B(5231));
				}
				return result;
			}
            public void SQ(FVB.XUB info, Int64 offset, Int64 length)
			{
				JQ((ImGearTIFTagIDs)0x207,RQ(info.B.U,YH),ImGearNativeDataTypes.UInt32);
				JQ((ImGearTIFTagIDs)0x208,RQ(info.C.P,YH),ImGearNativeDataTypes.UInt32);
				JQ((ImGearTIFTagIDs)0x209,RQ(info.C.O,YH),ImGearNativeDataTypes.UInt32);
				Int16[] subsampling = new Int16[2];
				subsampling[0]=(Int16)info.A.J;subsampling[1]=(Int16)info.A.K;
				JQ((ImGearTIFTagIDs)0x212,subsampling,ImGearNativeDataTypes.UShort);
				JQ((ImGearTIFTagIDs)0x201,(Int32)offset,ImGearNativeDataTypes.UInt32);
				JQ((ImGearTIFTagIDs)0x202,(Int32)length,ImGearNativeDataTypes.UInt32);				
			}

			public override ImGearCompressions VL
			{
				get 
				{ 
					ImGearCompressions compression = ImGearCompressions.None; 
					switch (RG)
					{
						case ImGearTIFFCompression.Uncompressed:
							compression = ImGearCompressions.None;
							break;
						case ImGearTIFFCompression.CCITT_1D:
							compression = ImGearCompressions.HFaxRLE4;
							break; 
						// Group 3 maps to 2D only for option values D and E. All other option
						// values map to 1D.
						case ImGearTIFFCompression.GROUP_3: 
							switch (MI)
							{
								case JQB.D:
								case JQB.E:
									compression = ImGearCompressions.HFaxRLE4_2D;
									break;
								default:
									compression = ImGearCompressions.HFaxRLE4_1D;
									break;
							}
							break;
						case ImGearTIFFCompression.GROUP_4:
							compression = ImGearCompressions.HFaxRLE4_2D_No_EOL; 
							break;
						case ImGearTIFFCompression.LZW:
							compression = ImGearCompressions.LZW; 
							break;
						case ImGearTIFFCompression.JPEG:
						case ImGearTIFFCompression.JPEG_2:
							compression = ImGearCompressions.JPEG; 
							break;
						case ImGearTIFFCompression.Packbits:
							compression = ImGearCompressions.PackBits; 
							break;
						// Thunderscan is reported as PackBits.
						case ImGearTIFFCompression.Thunderscan:
							compression = ImGearCompressions.PackBits; 
							break;
						case ImGearTIFFCompression.ABIC_BW:
							compression = ImGearCompressions.ABIC_BW; 
							break;
						case ImGearTIFFCompression.ABIC_GRAY:
							compression = ImGearCompressions.ABIC_Gray; 
							break;
						case ImGearTIFFCompression.ABIC_IOCA:
							compression = ImGearCompressions.ABIC_IOCA; 
							break;
						case ImGearTIFFCompression.JBIG:
							compression = ImGearCompressions.JBIG2; 
							break;
                        case ImGearTIFFCompression.Deflate:
                        case ImGearTIFFCompression.DeflateObsolete:
                            compression = ImGearCompressions.Deflate;
                            break;
			    		default:
                            compression = ImGearCompressions.Unknown;
							break;
					}
					return compression;
				}

			}

		}

		/// <summary>
		/// This is the information held within a structure commonly referred to as
		/// an "IFD Record". 
		/// 
		/// TIFF files are divided into a header section and a file directory section. The
		/// header section resides at the beginning of the file, and consists of an ID field, a
		/// byte order, a version number, and the offset into the file where the directory
		/// section begins. The file directory section may be subdivided into IFD (Image File
		/// Directory) entries.
		///
		/// Each IFD record occupies 12 bytes of the file: the tag (2 bytes), the data type
		/// (2 bytes), the number of values (4 bytes) and either the value itself or the
		/// offset to the data (4 bytes).
		/// </summary>
		public struct OQB
		{
			public const Int32 A = 12; // fixed size of 12 bytes for an IFD record
			public UInt16 B; // the tag id or value
			public Int16 C; // the data type
			public Int32 D; // the number of values
			public Int32 E; // either the value or the offset to the data
			public ImGearNativeDataTypes F
			{
				get
				{
					return XQB.DAB((EQB)C);
				}
			}
			public EQB G
			{
				get
				{
					return (EQB)C;
				}
			}
			public ImGearTIFTagIDs H
			{
				get
				{
					return (ImGearTIFTagIDs)B;
				}
			}
			public ImGearNativeDataTypes I
			{
				get
				{
					ImGearNativeDataTypes nativeType = ImGearNativeDataTypes.NoType;
					XQB.BQB typeInfo;
					typeInfo = XQB.BAB(G);
					if ((object)typeInfo != null)
					{
						nativeType = typeInfo.B;
					}
					return nativeType;
				}
			}
			public Int32 J
			{
				get
				{
					// the number of bytes taken by the data
					return ImGearNativeDataTypeHelper.GetValueSize(F) * D;
				}
			}
			// get the integer value from the entry
            public UInt32 K(KF stream, Int64 baseOffset, Int32 index)
			{
                Int64 position = stream.PB;
                UInt32 value;
                
                switch (G)
				{
					case EQB.A: // bytes
                        // Packed bytes are read low byte first, and the indexes run from 1 to 4.
                        // Only the first case masks off the higher bytes, so the results for
                        // indexes 2 and 3 still carry the bytes above them.
                        if(D <= 4) // The value resides within the 4-byte value
                        {
                            switch (index)
                            {
                                case 1: value = (UInt32)(E & 0x000000FF); break;
                                case 2: value = (UInt32)((E & 0x0000FFFF) >> 8); break;
                                case 3: value = (UInt32)((E & 0x00FFFFFF) >> 16); break;
                                case 4: value = (UInt32)(E >> 24); break;
                                default: throw new ArgumentOutOfRangeException(QYB.B(5503), QYB.B(5514));
                            }
                        }
                        else
                        {
                            // Out-of-line data adds the index to the offset without any shift,
                            // unlike the 16- and 32-bit paths, which scale it by the value size.
                            stream.SB(E + baseOffset + index, (DZ)0); // go to the requested offset
				            value = stream.UB();
                        }
			            break;
                    case EQB.C: // 16 bit
						if(D <= 2)  // The value resides within the 4-byte value
                        {
                            switch (index)
                            {
                                case 1: value = (UInt32)(E & 0x0000FFFF); break;
                                case 2: value = (UInt32)(E >> 16); break;
                                default: throw new ArgumentOutOfRangeException(QYB.B(5503), QYB.B(5514));
                            }
                        }
                        else
                        {
							stream.SB(E + baseOffset + (index * 2), (DZ)0); // start of the offset
                            value = (UInt32)stream.HC();
						}
						break;
					case EQB.D: // 32 bit
						if(D == 1)
						{
							value = (UInt32)E;// (D == 1) , most common
						}
						else
						{
							stream.SB(E + baseOffset + (index * 4), (DZ)0); // start of the offset
							value = (UInt32)stream.JC();
						}
						break;
					default:
						throw new Exception(QYB.B(5650));
				}
				// The caller's stream position is restored on every normal return.
				stream.SB(position, (DZ)0);
				return value;
			}
			// set the integer value from the entry
            public void L(KF stream, Int64 baseOffset, Int32 index, UInt32 value)
			{
				if( G == EQB.D  )
				{
					if(D == 1)
					{
						// A single 32-bit value lives in E, so only index 0 is accepted.
						// Multi-value entries write through the stream at the offset and leave E
						// unchanged.
						if(index != 0)
							throw new ArgumentOutOfRangeException(QYB.B(5503),QYB.B(5818));
						E = (Int32)value;
					}
					else
					{
						if(index < 0 || index >= D)
							throw new ArgumentOutOfRangeException(QYB.B(5503),QYB.B(5818));
                        Int64 position = stream.PB;
                        stream.SB(E + baseOffset + (index * 4), (DZ)0); // start of the offset
						stream.XB(value);
                        stream.SB(position, (DZ)0);
					}
					return;
				}
				throw new Exception(QYB.B(5935));
			}
			
		}

		/// <summary>
		/// IFD Struct - defines an IFD. The IFD begins with a WORD that defines the number of entries
		/// An entry exists as an IFD structure. The IFD ends with a DWORD offset pointer to the next IFD
		/// </summary>
		public class PQB
		{
			public const Int32 A = 1000; // maximum number of structures within ifd
			public OQB[] B; // The array of OQBs loaded from the stream
			public Int32 C;	// the location of the end of this IFD
			private UInt16 entryCount; // number of structures after load
			private UInt32 nextIfdOffset; // the offset of the next IFD
			private Int32 baseOffset; // the offset to which the IFD is relative 
			private ImGearMetadataFormats format; // the format if this ifd

			public PQB()
			{
				baseOffset = 0;
                format = ImGearMetadataFormats.LMPI;
			}
			public PQB(Int32 offset)
			{
				baseOffset = offset;
                format = ImGearMetadataFormats.LMPI;
			}
			public PQB(Int32 offset, ImGearMetadataFormats ifdFormat)
			{
				baseOffset = offset;
				format = ifdFormat;
			}
			public Int64 H
			{
				get
				{
					return baseOffset;
				}
			}
			public UInt32 I
			{
				get
				{
					return nextIfdOffset;
				}
			}
			public Int32 J
			{
				get
				{
					return entryCount;
				}
			}

			public void K(KF stream, Int32 index)
			{
				OQB subIfds = V(0x14a);// check for subifd
				// V returns a zeroed entry when the tag is absent, so the tag check tells a real
				// SubIFDs entry from "not found". An index of 0 leaves the stream where it is.
				// Other indexes are 1-based into the sub-IFD list.
				if (subIfds.B == 0x14a && index > 0)
				{
					index--;
					if (subIfds.D > index)
					{
						UInt32 offset = 0;
						// A single sub-IFD offset is stored inline in E. Several offsets are
						// stored out of line and are only read when the whole offset array fits in
						// the stream.
						if (subIfds.D > 1)
						{
							if (stream.RB((UInt32)(subIfds.E + baseOffset + subIfds.J)))
							{
								stream.SB((subIfds.E + baseOffset + (index * 4)), (DZ)0);
								offset = (UInt32)stream.JC();
							}
						}
						else
						{
							offset = (UInt32)subIfds.E;
						}
						stream.SB(offset + baseOffset, (DZ)0);
						M(stream);
					}
					else
					{
						ImGearException.ThrowError(ImGearErrorCodes.Insufficient, QYB.B(6083));
					}
				}
			}
			public void L(Int32 index)
			{
				// Index 0 is never removed by this check, and an out-of-range index is ignored
				// without error.
				if (index > 0 && index < entryCount)
				{
					OQB[] entries = new OQB[entryCount - 1];
					Int32 count = 0;
					for (Int32 i = 0; i < entryCount; i++)
					{
						if (index != i)
						{
							entries[count].B = B[i].B;
							entries[count].C = B[i].C;
							entries[count].D = B[i].D;
							entries[count].E = B[i].E;
							count++;
						}
					}
					B = entries;
					entryCount--;
				}
			}

			// load all structures of the current IFD
			public void M(KF stream)
			{
                // the number of structures
                entryCount = (UInt16)stream.HC();
				// More than A entries is treated as corrupt and the IFD is read as empty. The
				// stream is then left just after the count word.
				if (entryCount > A) entryCount = 0; // invalid number.
                // load all structures
                B = new OQB[entryCount];

				for (Int32 j = 0; j < entryCount; j++)
				{
					B[j].B = (UInt16)stream.HC(); // the tag id or value
					B[j].C = stream.HC(); // the data type
					B[j].D = stream.JC(); // the number of values
					B[j].E = stream.JC();// either the value or the offset to the data
                    // IPTC entries are re-typed as bytes, and D becomes the byte length taken from
                    // the original type and count. This must happen after D and C are read, since
                    // J uses both.
                    if (B[j].B == 0x83BB) // the IPTC data is kept as bytes
					{
                        B[j].D = B[j].J;
                        B[j].C = 0x1;
					}
					else if(B[j].B == 0x8606 && B[j].D > 0x3fff)
					{
                        B[j].C = 0x1;
					}
				}
				// find the positon of the next IFD
				if (stream.RB(stream.PB + 0x4))
					nextIfdOffset = (UInt32)stream.JC();
				else
					nextIfdOffset = 0; // there is no more IFDs
				// C marks the end of the entry table and the next-IFD word. S may move it further
				// if reading values leaves the stream past it.
				C = (Int32)stream.PB;
			}
			// return the offset of the next IFD
			public static Int32 N(KF stream)
			{
				Int32 count = stream.HC(); // the number of structures
				if (count > A) count = 0; // invalid number.
				Int32 size = count * OQB.A; // the number of bytes the structures take
				stream.SB(size, (DZ)1); // move the stream pointer to the offset to the next Directory.

				Int32 next = stream.JC();
				return next;

			}
			// write the value of an IFD structure and return the offset of the next IFD
			public static Int32 O(KF stream, ImGearTIFTagIDs tag, EQB type, Int32 count, Object value)
			{
				OQB entry;
				Int32 entries = stream.HC(); // the number of structures
				if (entries > A) entries = 0; // invalid number.
				Boolean found = false;
				Int32 i;
				// load all structures
				for (i = 0; i < entries && !found; i++)
				{
					entry.B = (UInt16)stream.HC(); // the tag id or value
					entry.C = stream.HC(); // the data type
					entry.D = stream.JC(); // the number of values
					if (entry.B == (UInt16)tag && entry.C == (Int16)(UInt16)type && entry.D == count)
					{
						Int32 written = XQB.HAB(type, count, stream.FC, value);
						stream.XB(written);
						found = true;
					}
					else
						stream.SB(0x4,(DZ)1);
				}
				// Skips the entries not yet scanned so the stream lands on the next-IFD offset.
				// When nothing matches, i equals entries and nothing is skipped.
				Int32 rest = (entries - i) * OQB.A;
				stream.SB(rest, (DZ)1); // move the stream pointer to the offset to the next Directory.

				Int32 next = stream.JC();
				return next;
			}

			// shorten the data to what the stream holds
			private Int32 AdjustLength(KF stream, OQB entry, ref Int32 length)
			{
                Int32 requested = length;
                Int32 valueSize = ImGearNativeDataTypeHelper.GetValueSize(XQB.DAB((EQB)entry.C));
				Int32 missing = 0;
				Int32 missingValues = 0;
				Int32 missingBytes = 0;

                Int64 position = stream.PB;

				Int32 result = length;
				// the data may end past the end of the stream - find out how much of it is there
				stream.SB(0, (DZ)2);
				// Seeking to the end gives how many bytes really exist past the entry's data
				// offset.
				length = (Int32)(stream.PB - (entry.E + baseOffset));
				missing = requested - length;
				if (missing > 0) // the data is truncated
				{
					// Rounds down to whole values and always drops one more value than strictly
					// needed. Example: 4-byte values with 6 bytes missing give 6/4+1 = 2 values,
					// so 8 bytes are cut.
					missingValues = (missing / valueSize) + 1;
					missingBytes = missingValues * valueSize;
					result = requested - missingBytes;
					ImGearWarning.D(ImGearErrorCodes.BadData, QYB.B(6168));
				}
                stream.SB(position, (DZ)0);
				return result;
			}
			// Find the format of the current IFD
			private ImGearMetadataFormats GetSubIfdFormat(Int32 tag)
			{
				ImGearMetadataFormats result = format;

				if (result == (ImGearMetadataFormats)1200)
					result = LWB.KWB.B(result, tag);

				if (result == ImGearMetadataFormats.Unknown) // find the map
					result = format;

				return result;
			}

            private ImGearMetadataTree ReadSubIfd(KF stream, Int32 tag, Int32 offset)
            {
                ImGearMetadataTree tree = null;
                stream.SB(offset + baseOffset,(DZ)0); // move the stream pointer and read the new IFD
                ImGearMetadataFormats subFormat = GetSubIfdFormat(tag);
                XQB.PQB subIfd = new XQB.PQB(baseOffset, subFormat);
                subIfd.M(stream);
                tree = subIfd.S(stream);
                if (tree != null)
                {
                    // reset the ifd format to the metadata
                    if (subFormat != ImGearMetadataFormats.Unknown)
                        tree.Format = (ImGearMetadataFormats)subFormat;
                    else
                        tree.Format = ImGearMetadataFormats.Unknown;
                }
                return tree;
            }
            // Read the structures and construct the subifds information
            public ImGearMetadataTree S(KF stream)
			{
				Object data = null;
                ImGearMetadataTree tree = new ImGearMetadataTree(format,(int)format);
				// read the values of all structures and add them to the tree
				for (Int32 i = 0; i < J; i++)
				{
					// Type 13 marks an entry whose value is the offset of a nested IFD. It is read
					// into a subtree instead of a leaf.
					if (B[i].C == 13)
					{
						ImGearMetadataTree subTree = ReadSubIfd(stream, B[i].B, B[i].E);

						// add the sub ifd to the Root tree
						if (subTree != null)
							tree.Children.Add(subTree);
					}
					else
					{
						data = T(stream, i); // get the native data

						if (data != null)
							tree.Children.Add(new ImGearMetadataLeaf(format,(int)B[i].B,data,B[i].F,false));
					}
				}
                // move the stream pointer to the end of this ifd, should be at the end
				if (C < stream.PB)
					C = (Int32)stream.PB;
				return tree;
			}
			// get the data of a structure within this IFD
			public Object T(KF stream, Int32 index)
			{
				Object value = null;
				Int32 length;
				Byte[] data = null;
				// first find out how much space is occupied by the value

				Int64 declaredLength = (Int64)ImGearNativeDataTypeHelper.GetValueSize(B[index].F) * B[index].D;
				// A negative count or a product above Int32.MaxValue is rejected before the
				// narrowing cast, so a corrupt count cannot wrap into a small or negative length.
				if (B[index].D < 0 || declaredLength < 0 || declaredLength > Int32.MaxValue)
					return null;
				length = (Int32)declaredLength;
				if (length > 4)
				{
					// perform a "find" check on the rest of the data
					Int64 dataEnd = (Int64)(UInt32)(B[index].E + baseOffset) + length;
					if (dataEnd <= UInt32.MaxValue && stream.RB((UInt32)dataEnd))
					{
						stream.SB((B[index].E + baseOffset), (DZ)0); // move the to the offset within the file 
						data = stream.PC(length); // read the data
						value = XQB.GAB((EQB)B[index].C, B[index].D, stream.FC, data);// convert the data 
					}
					else
					{
                        // the data is truncated - read what is there and pad it with zeros.
                        if (stream.RB((UInt32)(B[index].E + baseOffset + 1)))
                        {
                            Int32 fullLength = length;
                            Int32 end = AdjustLength(stream, B[index], ref length);
                            stream.SB(B[index].E+baseOffset, (DZ)0); // move the to the offset within the file 
                            data = stream.PC(length);
                            if (fullLength - length > 0)
                            {
                                // The buffer is grown back to the declared length and the tail
                                // from end onward is zero-filled, so GAB receives as many bytes as
                                // count and type call for.
                                data = (Byte[])global::A.DAB.K(data, fullLength);
                                global::A.DAB.O(data, end, fullLength - end, (Byte)0);
                            }
                            value = XQB.GAB((EQB)B[index].C, B[index].D, stream.FC, data);// convert the data 
                        }
					}
				}
				else // the data resides within the byte[4] - offset (tag) field within the structure.
				{
					value = XQB.GAB((EQB)B[index].C, B[index].D, stream.FC, B[index].E); // convert the data
				}
				return value;
			}
			public void U(KF stream, UInt32 offset)
			{
				Int32 position;
				position = (Int32)stream.PB;// save the old position
                stream.SB(offset, (DZ)0); // move the stream to the pointed location
				YPB reader = new YPB();
				reader.H(stream);
				stream.SB(position, (DZ)0);// move the stream pointer back to where it was
			}
			/// <summary>
			/// Obtains one Tag Structure for a definied tag
			/// </summary>
			/// <param name="tag">the tag value</param>
			/// <returns>A Structure defining the tag</returns>
			public OQB V(UInt16 tag)
			{
                OQB entry = new OQB();// has not place holder
				for (Int32 i = 0; i < B.Length; i++)
				{
					if (B[i].B == tag)
					{
						entry = B[i];
						break;
					}
				}
				return entry;
			}
			/// <summary>
			/// Find out if the file is a non-subsampled tagged file (to go to uncompressed mode)
			/// </summary>
			/// <param name="ifd">current IFD within this</param>
			/// <param name="isMap">if it is a map</param>
			/// <param name="hasDcs">Does the file have DCS information</param>
			/// <returns></returns>
			public static Boolean W(XQB.PQB ifd, Boolean isMap, Boolean hasDcs)
			{
				Boolean result = false;
				Boolean isTiff = false;
				Boolean isReduced = false;
				Boolean isMask = false;
				// is this a DCS or TIFF file
				if (!((ifd.V(0x111).B == (UInt16)0x0) && (ifd.V(0x144).B == (UInt16)0x0) && (ifd.V(0x201).B == (UInt16)0x0)))
				{
					isTiff = true; // TIFF File
				}
				OQB entry;// find the new_subFileType structure
				entry = ifd.V(0xfe);
                // NewSubfileType (0xfe) takes precedence over the older SubfileType (0xff). Bit 0
                // marks a reduced image and bit 2 a mask.
                if(entry.B != 0x0)
				{
					UInt32 flags = (UInt32)entry.E;
					if ((flags & 0x1) != 0x0)
						isReduced = true;
					if ((flags & 0x4) != 0x0)
						isMask = true;
				}
				else
				{
					entry = ifd.V(0xff);
					if(entry.B != 0x0)
					{
						GQB subfileType = (GQB)(UInt16)entry.E;
						if(subfileType == GQB.B)
							isReduced = true;
					}
				}
				if (isTiff == true)
				{
					if (isMap == true || isReduced == false)
					{
						if (hasDcs == true)
							result = true;
						else
							result = !isMask;
					}
				} 
				return result;
			}
			private static Int32 GetDataOffset(Int32 start, Int32 count)
			{
				return (start + 2 + (count * OQB.A) + 0x4);
			}
            public static Int32 Y(ImGearMetadataTree tree)
            {
                return Z(tree, null);
            }
			// save the ifd to the stream
			public static Int32 Z(ImGearMetadataTree tree, KF stream)
			{
                return Z(tree, stream, 0, 0);
			}
            private static Int32 GetStringCount(String text)
            {
                Int32 count = text.Length;
                if (count > 0)
                    if (text[count - 1] != '\0')
                        count++;
                return count;
            }

            private static Int32 CountEntries(ImGearMetadataTree tree)
            {
                Int32 count = 0;
                foreach (ImGearMetadataNode node in tree.Children)
                {
                    if (node is ImGearMetadataLeaf)
                    {
                        ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)node;
                        switch ((ImGearNativeDataTypes)leaf.NativeType)
                        {
                            case ImGearNativeDataTypes.NoType:
                                continue;
                            case ImGearNativeDataTypes.Undefined:
                            default:
                                break;
                        }


                        // the count of logical items in the IFD
                        count++;
                    }
                }
                return count;
            }
			public static Int32 Z(ImGearMetadataTree tree, KF stream, Int32 start, Int32 nextOffset)
			{
                if (tree == null)
                    return 0;
                
                // The count written must skip NoType leaves exactly as the write loops skip them.
                // Otherwise the count word and the number of entries written would disagree.
                Int32 count = CountEntries(tree);

				OQB entry = new OQB(); // the structures
				// the destination processing
                Int32 ifdStart = (stream != null) ? (Int32)stream.PB - start : 0;
				// Out-of-line data starts after the 2-byte count, count entries of 12 bytes each
				// and the 4-byte next-IFD offset. Example: 5 entries at start 8 put the data at 8
				// + 2 + 60 + 4 = 74.
				Int32 dataOffset = GetDataOffset(ifdStart,count);
				UL byteOrder = (stream != null) ? stream.FC : 0;

				if(stream != null)
				    stream.XB((Int16)count);
				// write the structures
				for (Int32 i = 0; i < tree.Children.Count; i++)
				{
					if(tree.Children[i] is ImGearMetadataLeaf)
					{
						ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)tree.Children[i];
                        switch ((ImGearNativeDataTypes)leaf.NativeType)
                        {
                            case ImGearNativeDataTypes.NoType:
                                continue;
                            case ImGearNativeDataTypes.Undefined:
                            default:
                                break;
                        }


						entry.B = (UInt16)leaf.Tag;
						XQB.BQB typeInfo = XQB.FAB((ImGearNativeDataTypes)leaf.NativeType);
						entry.C = (Int16)(UInt16)typeInfo.A;

						if (leaf.Data is Array)
							entry.D = ((Array)leaf.Data).Length;
						else if (leaf.Data is String)
                            entry.D = GetStringCount((String)leaf.Data);
						else
							entry.D = 1;
						Int32 size = entry.D * typeInfo.C;
                        // Values of 4 bytes or fewer are packed into the entry's value field. Only
                        // larger ones take room in the data area.
                        if (size > 0x4)
                        {
                            Int32 previous = dataOffset;
                            // Advances by dataOffset's low bit so the value starts on an even
                            // offset. Example: dataOffset 31 becomes 32, dataOffset 30 stays 30.
                            // The second pass over the children repeats this and writes one zero
                            // byte where this pass added one, so the offsets written here match
                            // where the data really lands.
                            dataOffset += dataOffset - (previous >> 1 << 1); // align on an even boundary
                            entry.E = dataOffset;
                            dataOffset += size;
                        }
                        else
                        {
                            entry.E = XQB.HAB(typeInfo.A, entry.D, byteOrder, leaf.Data);
                        }
						if (stream != null)
						{
							// the image source data is written as undefined
							if (entry.B == 37724)
								entry.C = 0x7;

							stream.XB(entry.B);
							stream.XB(entry.C);
							stream.XB(entry.D);
							stream.XB(entry.E);
						}
					}
				}
				// write the offset to the next IFD
				if (stream != null)
				    stream.XB(nextOffset);
				// write the structure data
				if (stream != null)
				{
					// Restarts the data cursor at the same place as the first pass. The padding
					// and size steps below must stay in step with the offset loop above, or the
					// stored offsets point at the wrong bytes.
					dataOffset = GetDataOffset(ifdStart,count);

					for (Int32 i = 0; i < tree.Children.Count; i++)
					{
						// Like the first pass, only leaf children are written here.
						if (!(tree.Children[i] is ImGearMetadataLeaf))
							continue;
						ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)tree.Children[i];
                        switch ((ImGearNativeDataTypes)leaf.NativeType)
                        {
                            case ImGearNativeDataTypes.NoType:
                                continue;
                            case ImGearNativeDataTypes.Undefined:
                            default:
                                break;
                        }

						entry.B = (UInt16)leaf.Tag;
						XQB.BQB typeInfo = XQB.FAB((ImGearNativeDataTypes)leaf.NativeType);
						entry.C = (Int16)(UInt16)typeInfo.A;
						if (leaf.Data is Array)
							entry.D = ((Array)leaf.Data).Length;
						else if (leaf.Data is String)
                            entry.D = GetStringCount((String)leaf.Data);
						else
							entry.D = 1;
						Int32 size = entry.D * typeInfo.C;
                        if (size > 0x4)
                        {
                            Int32 previous = dataOffset;
                            if (dataOffset - (previous >> 1 << 1) > 0) // adjust to an even boundary
                            {
                                dataOffset++;
                                Byte pad = 0;
                                stream.XB(pad);
                            }
                            Byte[] bytes = XQB.IAB(typeInfo.A, entry.D, byteOrder, leaf.Data);
                            stream.XB(bytes);
                            dataOffset += size;
                        }
					}
				}
                // The returned length is even and covers the count word, the entries, the next-IFD
                // word and all out-of-line data. With a null stream the same number is worked out
                // without writing, which is what Y relies on to size an IFD.
                Int32 length = dataOffset - ifdStart;
                if (length - (length >> 1 << 1) > 0) // adjust to an even boundary
                {
                    Byte padding = 0;
                    length++;
                    if (stream != null)
                        stream.XB(padding);
                }
                return length;
        	}
		} // class IFD
	}
}
