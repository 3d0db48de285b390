using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Formats;
using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// Component: Codec
	/// Responsibility: The facility to convert NAA (IPTC) metadata records
	///                 to and from the metadata tree representation.
	/// </summary>
	internal class MetadataSerializer
	{
		/// <summary>
		/// This byte starts every NAA record, and reading stops at the first byte that does not
		/// match it.
		/// </summary>
		private const int IPTC_RECORD_START_TAG = 0x1c;

		/// <summary>
		/// Contains information about the location of metadata tags inside NAA files, their data types and lengths.
		/// </summary>
		private class TagDescriptor
		{
			/***
				For more details regarding the format of NAA metadata, see
				http://www.naa.org/technology/infointerchange/pdf/NAA_IIMV4.1_Jul99.pdf
						
			***/

			public int RecordId; // The NAA metadata record number
			public int TagId; // The NAA metadata tag number
			public ImGearNativeDataTypes TagType; // The NAA metadata search default data type spec
			public int TagLength; // The NAA metadata tag default length

			public TagDescriptor(int record_id, int tagID, ImGearNativeDataTypes tagType, int tagLength)
			{
				this.RecordId=record_id;
				this.TagId=tagID;
				TagType=tagType;
				this.TagLength=tagLength;
			}
		}

		/// <summary>
		/// Stores the header and data of a single NAA record.
		/// </summary>
		private class TagEntry
		{
			public byte RecordNumber;
			public byte TagNumber;
			/// <summary>
			/// The high bit marks an extended length. The low 15 bits then give how many size bytes
			/// follow.
			/// </summary>
			public short DataLength;
			public byte[] Data;

			public TagEntry()
			{
			}

			/// <summary>
			/// Reads the record number, tag number and data length from the stream.
			/// </summary>
			/// <param name="stream"></param>
			public void ReadHeader(EndianStream stream)
			{
				this.RecordNumber=stream.ReadByte();
				TagNumber=stream.ReadByte();
				DataLength=stream.ReadInt16();
			}
		}

		/// <summary>
		/// Table of all possible NAA tags structure.
		/// </summary>
		private static TagDescriptor[] tagDescriptors = new TagDescriptor[]
			{
				new TagDescriptor(1,0, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(1,5, ImGearNativeDataTypes.STRING,1024),
				new TagDescriptor(1,20, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(1,22, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(1,30, ImGearNativeDataTypes.STRING,10),
				new TagDescriptor(1,40, ImGearNativeDataTypes.STRING,8),
				new TagDescriptor(1,50, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(1,60, ImGearNativeDataTypes.STRING,1),
				new TagDescriptor(1,70, ImGearNativeDataTypes.STRING,8),
				new TagDescriptor(1,80, ImGearNativeDataTypes.STRING,11),
				new TagDescriptor(1,90, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(1,100, ImGearNativeDataTypes.STRING,80),
				new TagDescriptor(1,120, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(1,122, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(2,0, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(2,3, ImGearNativeDataTypes.STRING,67),
				new TagDescriptor(2,4, ImGearNativeDataTypes.STRING,68),
				new TagDescriptor(2,5, ImGearNativeDataTypes.STRING,64),
				new TagDescriptor(2,7, ImGearNativeDataTypes.STRING,64),
				new TagDescriptor(2,8, ImGearNativeDataTypes.STRING,2),
				new TagDescriptor(2,10, ImGearNativeDataTypes.STRING,1),
				new TagDescriptor(2,12, ImGearNativeDataTypes.STRING,236),
				new TagDescriptor(2,15, ImGearNativeDataTypes.STRING,3),
				new TagDescriptor(2,20, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,22, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,25, ImGearNativeDataTypes.STRING,64),
				new TagDescriptor(2,26, ImGearNativeDataTypes.STRING,3),
				new TagDescriptor(2,27, ImGearNativeDataTypes.STRING,64),
				new TagDescriptor(2,30, ImGearNativeDataTypes.STRING,8),
				new TagDescriptor(2,35, ImGearNativeDataTypes.STRING,11),
				new TagDescriptor(2,37, ImGearNativeDataTypes.STRING,8),
				new TagDescriptor(2,38, ImGearNativeDataTypes.STRING,11),
				new TagDescriptor(2,40, ImGearNativeDataTypes.STRING,256),
				new TagDescriptor(2,42, ImGearNativeDataTypes.STRING,2),
				new TagDescriptor(2,45, ImGearNativeDataTypes.STRING,10),
				new TagDescriptor(2,47, ImGearNativeDataTypes.STRING,8),
				new TagDescriptor(2,50, ImGearNativeDataTypes.STRING,8),
				new TagDescriptor(2,55, ImGearNativeDataTypes.STRING,8),
				new TagDescriptor(2,60, ImGearNativeDataTypes.STRING,11),
				new TagDescriptor(2,62, ImGearNativeDataTypes.STRING,8),
				new TagDescriptor(2,63, ImGearNativeDataTypes.STRING,11),
				new TagDescriptor(2,65, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,70, ImGearNativeDataTypes.STRING,10),
				new TagDescriptor(2,75, ImGearNativeDataTypes.STRING,1),
				new TagDescriptor(2,80, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,85, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,90, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,92, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,95, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,100, ImGearNativeDataTypes.STRING,3),
				new TagDescriptor(2,101, ImGearNativeDataTypes.STRING,64),
				new TagDescriptor(2,103, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,105, ImGearNativeDataTypes.STRING,256),
				new TagDescriptor(2,110, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,115, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,116, ImGearNativeDataTypes.STRING,128),
				new TagDescriptor(2,118, ImGearNativeDataTypes.STRING,128),
				new TagDescriptor(2,120, ImGearNativeDataTypes.STRING,2000),
				new TagDescriptor(2,122, ImGearNativeDataTypes.STRING,32),
				new TagDescriptor(2,125, ImGearNativeDataTypes.UNKNOWN,7360),
				new TagDescriptor(2,130, ImGearNativeDataTypes.STRING,2),
				new TagDescriptor(2,131, ImGearNativeDataTypes.STRING,1),
				new TagDescriptor(2,135, ImGearNativeDataTypes.STRING,3),
				new TagDescriptor(2,150, ImGearNativeDataTypes.STRING,2),
				new TagDescriptor(2,151, ImGearNativeDataTypes.STRING,6),
				new TagDescriptor(2,152, ImGearNativeDataTypes.STRING,2),
				new TagDescriptor(2,153, ImGearNativeDataTypes.STRING,6),
				new TagDescriptor(2,154, ImGearNativeDataTypes.STRING,64),
				new TagDescriptor(2,200, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(2,201, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(2,202, ImGearNativeDataTypes.UNKNOWN,0),
				new TagDescriptor(3,0, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(3,10, ImGearNativeDataTypes.UNKNOWN,16),
				new TagDescriptor(3,20, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(3,30, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(3,40, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(3,50, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(3,55, ImGearNativeDataTypes.UINT8,1),
				new TagDescriptor(3,60, ImGearNativeDataTypes.UINT8,2),
				new TagDescriptor(3,64, ImGearNativeDataTypes.UINT8,1),
				new TagDescriptor(3,65, ImGearNativeDataTypes.UINT8,4),
				new TagDescriptor(3,66, ImGearNativeDataTypes.UNKNOWN,0),
				new TagDescriptor(3,70, ImGearNativeDataTypes.UNKNOWN,0),
				new TagDescriptor(3,80, ImGearNativeDataTypes.UNKNOWN,131072),
				new TagDescriptor(3,84, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(3,85, ImGearNativeDataTypes.UNKNOWN,0),
				new TagDescriptor(3,86, ImGearNativeDataTypes.UINT8,1),
				new TagDescriptor(3,90, ImGearNativeDataTypes.UINT8,1),
				new TagDescriptor(3,100, ImGearNativeDataTypes.UINT8,1),
				new TagDescriptor(3,102, ImGearNativeDataTypes.UINT8,1),
				new TagDescriptor(3,110, ImGearNativeDataTypes.UNKNOWN,4),
				new TagDescriptor(3,120, ImGearNativeDataTypes.UINT8,1),
				new TagDescriptor(3,125, ImGearNativeDataTypes.UINT8,0),
				new TagDescriptor(3,130, ImGearNativeDataTypes.UINT8,1),
				new TagDescriptor(3,135, ImGearNativeDataTypes.UINT8,0),
				new TagDescriptor(3,140, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(3,145, ImGearNativeDataTypes.INT16,1),
				new TagDescriptor(7,10, ImGearNativeDataTypes.BOOL,1),
				new TagDescriptor(7,20, ImGearNativeDataTypes.RAW_DATA,0),
				new TagDescriptor(7,90, ImGearNativeDataTypes.RAW_DATA,0),
				new TagDescriptor(7,95, ImGearNativeDataTypes.RAW_DATA,0),
				new TagDescriptor(8,10, ImGearNativeDataTypes.UNKNOWN,0),
				new TagDescriptor(9,10, ImGearNativeDataTypes.RAW_DATA,0)
			};

		private MetadataSerializer()
		{
		}

		/// <summary>
		/// Gets the record tree with the given record number from the tree,
		/// creating and inserting it if it does not exist yet.
		/// </summary>
		/// <param name="tree">Existing metadata tree where the record tree is to be inserted.</param>
		/// <param name="RecordID">The NAA record number.</param>
		/// <returns>The record tree.</returns>
		private static ImGearMetadataTree GetRecordTree(ImGearMetadataTree tree, int RecordID)
		{
			// 999 marks a record number with no IPTC record tag. All such records share a single
			// tree under that tag.
			ImGearIPTCRecordTags tag=(ImGearIPTCRecordTags)999;
			switch(RecordID)
			{
				case 1:
					tag=ImGearIPTCRecordTags.ENVELOPERECORD;
					break;

				case 2:
					tag=ImGearIPTCRecordTags.APPLICATIONRECORD;
					break;

				case 3:
					tag=ImGearIPTCRecordTags.NEWSPHOTORECORD;
					break;

				case 7:
					tag=ImGearIPTCRecordTags.TEXTRECORD;
					break;

				case 8:
					tag=ImGearIPTCRecordTags.FORMRECORD;
					break;

				case 9:
					tag=ImGearIPTCRecordTags.INFORECORD;
					break;

				default:
					break;
			}
			
			ImGearMetadataTree ret=null;
			for(int i=0; i<tree.Children.Count ; i++)
			{
				ImGearMetadataNode node=tree.Children[i];
				// The last matching child wins if more than one record tree has the same tag.
				if(node is ImGearMetadataTree && node.Tag==(int)tag)
					ret=(ImGearMetadataTree)node;
			}

			if(ret==null)
			{
				ret=new ImGearMetadataTree(ImGearMetadataFormats.IptcNewNaaMetadata, (int)tag);
				tree.Children.Add(ret);
			}
			
			return ret;
		}
																															  
		/// <summary>
		/// Gets the data type of an NAA record according to the length of its data.
		/// </summary>
		/// <param name="rec">NAA record.</param>
		/// <returns>The data type.</returns>
		private static ImGearNativeDataTypes GetTypeByLength(TagEntry rec)
		{
			ImGearNativeDataTypes ndt=ImGearNativeDataTypes.UNKNOWN;
			// Data lengths 3 and above all map to Int, so a 3-byte record is read as one int
			// padded to 4 bytes.
			switch(rec.Data.Length)
			{
				case 1:
					ndt=ImGearNativeDataTypes.UINT8;
					break;

				case 2:
					ndt=ImGearNativeDataTypes.INT16;
					break;

				case 3:
					ndt=ImGearNativeDataTypes.INT32;
					break;

				case 4:
					ndt=ImGearNativeDataTypes.INT32;
					break;

				default:
					ndt=ImGearNativeDataTypes.INT32;
					break;
			}
			return ndt;
		}

		/// <summary>
		/// Gets the metadata type of an NAA tag according to the actual instance.
		/// </summary>
		/// <param name="rec"></param>
		/// <param name="data"></param>
		/// <returns></returns>
		private static ImGearNativeDataTypes GetTypeByData(TagEntry rec, object data)
		{
			ImGearNativeDataTypes ndt=ImGearNativeDataTypes.UNKNOWN;

			if(data is byte[] || data is sbyte[])
			{
				ndt=ImGearNativeDataTypes.UINT8;
			}
			else if(data is short[] || data is ushort[])
			{
				ndt=ImGearNativeDataTypes.INT16;
			}
			else if(data is int[] || data is uint[])
			{
				ndt=ImGearNativeDataTypes.INT32;
			}
			else 
			{
				// Only byte, short and int arrays (signed or unsigned) can be written for Variable
				// tags. Any other data type throws.
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);
			}
			
			return ndt;
		}

		/// <summary>
		/// Looks up the tag id, default length and default data type of an NAA record in the tag table.
		/// </summary>
		/// <param name="rec">The NAA record.</param>
		/// <param name="tagID"></param>
		/// <param name="length"></param>
		/// <param name="type"></param>
		private static void LookupTag( TagEntry rec, out int tagID, out int length, out ImGearNativeDataTypes type)
		{
			// If the record/tag pair is not in the table, the tag id stays the record's tag number,
			// the type Unknown, and the length the actual data length.
			tagID=rec.TagNumber;
			type=ImGearNativeDataTypes.UNKNOWN;
			length=rec.Data.Length;

			for (int i=0; i < tagDescriptors.Length; i++)
			{
				if(tagDescriptors[i].RecordId==rec.RecordNumber && tagDescriptors[i].TagId==rec.TagNumber)
				{
					// The table's tag id equals the record's tag number, so a match changes only
					// the type and the length.
					tagID=tagDescriptors[i].TagId;
					type=tagDescriptors[i].TagType;
					length=tagDescriptors[i].TagLength;
					break;
				}
			}
		}

		/// <summary>
		/// Gets the corresponding IPTC format of the record tree.
		/// </summary>
		/// <param name="tree"></param>
		/// <returns>The IPTC format of the tree.</returns>
		private static ImGearMetadataFormats GetRecordFormat(ImGearMetadataTree tree)
		{
			ImGearMetadataFormats format=tree.Format;
			switch(tree.Tag)
			{
				case 1:
					format=ImGearMetadataFormats.IptcEnvelopeMetadata;
					break;

				case 2:
					format=ImGearMetadataFormats.ImGearIPTC_APPLICATION;
					break;

				case 3:
					format=ImGearMetadataFormats.IptcNewsPhotoMetadata;
					break;

				case 7:
					format=ImGearMetadataFormats.TextRecordMetadata;
					break;

				case 8:
					format=ImGearMetadataFormats.FormDataRecordMetadata;
					break;

				case 9:
					format=ImGearMetadataFormats.TextInformationMetadata;
					break;
				
				default:
					break;
			}	
			return format;
		}

		/// <summary>																			   
		/// Converts the NAA data from the byte array to the value stored in the tree node.
		/// </summary>
		/// <param name="databuffer"></param>
		/// <param name="type"></param>
		/// <returns></returns>
		private static object readData(byte[] databuffer, ImGearNativeDataTypes type)
		{
			int leftover=0;
			object data;

			switch (type)
			{
				case ImGearNativeDataTypes.INT16:
				case ImGearNativeDataTypes.UINT16:
						
					// An odd byte count rounds up by one element. For example, 5 bytes give 3
					// shorts, and 6 bytes give 2 ints under the Int case.
					leftover=databuffer.Length%2==0?0:1;
					data=ArrayResizer.a(databuffer.Length/2+leftover, databuffer, 0, IGByteOrder.BIG_ENDIAN);
					break;
				case ImGearNativeDataTypes.INT32:
					leftover=databuffer.Length%4==0?0:1;
					data=ArrayConversions.ToInt32Array(databuffer.Length/4+leftover, databuffer, 0, IGByteOrder.BIG_ENDIAN);
					break;
				case ImGearNativeDataTypes.STRING:
					// Char tags are decoded as strings, while unknown and byte types keep the raw
					// byte array.
					data=TextCodec.GetDefaultString(databuffer.Length, databuffer, 0);
					break;
				default:
					// The raw buffer itself is stored in the leaf, not a copy.
					data=databuffer;
					break;
			}
			
			return data;
		}

		/// <summary>
		/// Reads the NAA records from the stream into a metadata tree.
		/// </summary>
		/// <param name="stream"></param>
		/// <param name="format"></param>
		/// <param name="tag"></param>
		/// <returns></returns>
		public static ImGearMetadataTree ReadMetadata(EndianStream stream, ImGearMetadataFormats format, int tag)
		{
			IGByteOrder bsave= stream.ByteOrder;
			// NAA records are big-endian. The caller's byte order is restored in the finally block
			// even when reading throws.
			stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
	
			ImGearMetadataTree iptcRecord=null;
			TagEntry iptcInformation = new TagEntry();
 
			try
			{
				byte tagSign = 0;
				int tagValue = 0;
				int tagId = 0;
				int i = 0;
				int j = 0;
				ImGearNativeDataTypes dataType;
				ImGearMetadataTree parentNode = null;
				
				iptcRecord=new ImGearMetadataTree(format,tag);
				
				while (stream.Position < stream.Length)
				{
					tagSign = stream.ReadByte();
					if (tagSign != IPTC_RECORD_START_TAG)
					{
						// Parsing stops at the first byte that is not the 0x1C marker. Anything
						// after it is ignored and is not treated as an error.
						break;  //not available NAA tag
					}
					iptcInformation.ReadHeader(stream);
					// A 0 in the high bit means the two-byte field is the data length itself, from
					// 0 to 32767.
					if(0 == (iptcInformation.DataLength & 0x8000))
					{
						tagValue = iptcInformation.DataLength;
					}
					else
					{
						// If the high order bit of the size field is one, the
						// size field is longer. The size of the size field is contained in low order 7 bits of 
						// the original two-byte size field. The size field itself then follows this size field.
						int sizeLength = iptcInformation.DataLength & 0x7FFF;
						// The extended size bytes are read only when they fit strictly before the
						// end of the stream. Otherwise tagValue keeps the value from the previous
						// record.
						if ((stream.Position + sizeLength) < stream.Length)
						{
							iptcInformation.Data=null;
							byte[] v=stream.ReadBytes(sizeLength);
							tagValue = 0;
							for (j = 0; j < sizeLength && j < v.Length; j++)
							{
								// The extended size is big-endian. For example, the size bytes 00
								// 01 00 00 give 65536.
								tagValue = (tagValue << 8) + v[j];
							}
						}
					}
					
					// This is always true on the paths shown, because a short length is at most
					// 32767 and the extended length is built from non-negative bytes. An extended
					// size of five or more bytes can overflow the int.
					if (tagValue >= 0)
					{
						parentNode=GetRecordTree(iptcRecord, (int)iptcInformation.RecordNumber);	

						// Each record's bytes are read from the stream in order, so the stream
						// ends up positioned at the next 0x1C marker, or at the end.
						if ((stream.Length-stream.Position) < tagValue)
						{
							// A length that runs past the end of the stream is clamped to the
							// bytes that remain. For example, a declared length of 100 with 40
							// bytes left reads 40.
							tagValue = (int)(stream.Length-stream.Position);
						}
						
						iptcInformation.Data = stream.ReadBytes(tagValue);
						
						// The length out-value i is never read here, because the record's actual
						// byte count governs the decoding.
						LookupTag(iptcInformation, out tagId, out i, out dataType);

						// Variable-typed tags take their type from the data size: 1 byte becomes
						// Byte, 2 bytes become Short, and any other size becomes Int.
						if (dataType == ImGearNativeDataTypes.RAW_DATA)
						{
							dataType = GetTypeByLength(iptcInformation);
						}
						// The leaf's format comes from its parent record tree, so leaves of
						// different records get different IPTC formats.
						parentNode.Children.Add(new ImGearMetadataLeaf(GetRecordFormat(parentNode), tagId, readData(iptcInformation.Data, dataType),dataType,false));
					}
				}
			}
			finally
			{
				stream.ByteOrder = bsave;
			}

			return iptcRecord;
		}

		/// <summary>
		/// Builds the NAA byte buffer containing all the records of the tree.
		/// </summary>
		/// <param name="tree"></param>
		/// <returns></returns>
		private static byte[] BuildBuffer(ImGearMetadataTree tree)
		{
			byte[] databuffer= new byte[0];
			ImGearMetadataNode node=null;
			TagEntry recordInfo=new TagEntry();

			for( int i=0; i < tree.Children.Count; i++)
			{
				node=tree.Children[i];
				// Only record subtrees from Envelope to Info are written. Other children and
				// non-leaf nodes in a record are skipped.
				if(node is ImGearMetadataTree && node.Tag>=(int)ImGearIPTCRecordTags.ENVELOPERECORD && node.Tag <=(int)ImGearIPTCRecordTags.INFORECORD)
				{
					ImGearMetadataNode node2=null;
					for(int j=0;j <((ImGearMetadataTree)node).Children.Count ; j++)
					{
						node2=((ImGearMetadataTree)node).Children[j];
						if(node2 is ImGearMetadataLeaf)
						{
							ImGearMetadataLeaf leaf=(ImGearMetadataLeaf)node2;
                                    
							recordInfo.Data=new byte[0];
								
							//Tag IPTC
							databuffer=(byte[])ArrayResizer.Resize(databuffer, databuffer.Length+1);
							databuffer[databuffer.Length-1]=IPTC_RECORD_START_TAG;
							
							//Tag Id
							recordInfo.RecordNumber=(byte)node.Tag;
							recordInfo.TagNumber=(byte)node2.Tag;

							PrepareEntry(recordInfo,leaf.Data);

							//Data Field
							databuffer=(byte[])ArrayResizer.Resize(databuffer, databuffer.Length+4);
							databuffer[databuffer.Length-4]=recordInfo.RecordNumber;
							databuffer[databuffer.Length-3]=recordInfo.TagNumber;
							// DataLength comes from setLeaf, and the extended length bytes are
							// already at the start of rec.Data.
							byte[] lengthBuf=ArrayResizer.a(2, new short[1]{recordInfo.DataLength}, 0, IGByteOrder.BIG_ENDIAN) ;
							databuffer[databuffer.Length-2]=lengthBuf[0];
							databuffer[databuffer.Length-1]=lengthBuf[1];					
								
							//Data Buffer
							databuffer=(byte[])ArrayResizer.Resize(databuffer, databuffer.Length+recordInfo.Data.Length);
							for(int k=recordInfo.Data.Length-1, z=databuffer.Length-1;k >=0  ;k--,z--)
							{
								databuffer[z] = recordInfo.Data[k];
							}
						}
					}
				} 
			}
			return databuffer;
		}

		/// <summary>
		/// Stores a data item in an NAA record.
		/// </summary>
		/// <param name="rec"></param>
		/// <param name="data"></param>
		private static void PrepareEntry(TagEntry rec, object data)
		{

			int tagID;
			int length;
			ImGearNativeDataTypes type;

			LookupTag(rec, out tagID, out length, out type);
			if (type == ImGearNativeDataTypes.RAW_DATA)
			{
				type = GetTypeByData(rec, data);
			}
			setLeaf(rec, type, length, data); 
		}
		
		/// <summary>
		/// Sets NAA leaf data (in NAA binary format order).
		/// </summary>
		/// <param name="rec"></param>
		/// <param name="type"></param>
		/// <param name="numOfElements"></param>
		/// <param name="values"></param>
		private static void setLeaf(TagEntry rec, ImGearNativeDataTypes type, int numOfElements, object values)
		{
			byte[] buf = new byte[10];
			IGByteOrder ss=IGByteOrder.BIG_ENDIAN;
			
			switch (type)
			{
				case ImGearNativeDataTypes.INT16:
				case ImGearNativeDataTypes.UINT16:
					short[] dsValue = (short[])values;
					buf = ArrayResizer.a(dsValue.Length*2, dsValue, 0, ss) ;
					break;
				case ImGearNativeDataTypes.INT32:
				case ImGearNativeDataTypes.TypeInt24:
					int[] num2=(int[])values;
					buf = ArrayConversions.GetBytes(num2.Length*4, num2, 0, ss) ;
					break;
				case ImGearNativeDataTypes.STRING:
					buf=TextCodec.GetDefaultBytes((string)values);
					break;
				default:
					buf=(byte[])values;
					break;
			}
			
			// Lengths below 32768 are stored as a plain short. Larger buffers get the extended
			// form: the high bit and a count of 4 are placed in the size field, and a 4-byte
			// big-endian length is put ahead of the data.
			if(buf.Length < 32768)
			{
				rec.DataLength = (short)buf.Length;
			}									
			else
			{
				int[] length = new int[]{buf.Length};
				rec.DataLength = unchecked((short)0x8004);
				// rec.Data is reset to empty before each record in BuildBuffer, so here it becomes
				// exactly the 4 length bytes.
				rec.Data=(byte[])ArrayResizer.Resize(rec.Data, 4);
				byte[] buffer=ArrayConversions.GetBytes(4,length, 0, ss) ;
				buffer.CopyTo(rec.Data, 0);
			}

			// The value bytes are appended after any extended length bytes already in rec.Data,
			// filled in from the end backwards.
			rec.Data=(byte[])ArrayResizer.Resize(rec.Data, rec.Data.Length+buf.Length);

			for(int i=buf.Length-1, j=rec.Data.Length-1;i >=0  ;i--,j--)
			{
				rec.Data[j] = buf[i];
			}
		}

		/// <summary>
		/// Converts the IPTC metadata tree into the NAA byte buffer.
		/// </summary>
		/// <param name="tree">The tree to convert.</param>
		/// <returns>The NAA byte buffer, or null if the tree is null.</returns>
		public static byte[] SaveMetadata(ImGearMetadataTree tree)
		{
			byte[] buffer=null;
			if(tree!=null)
			{
				buffer=BuildBuffer(tree);
			}
			return buffer;
		}

		/// <summary>
		/// Gets the IPTC record tree from the TIFF or JPEG metadata of the head.
		/// </summary>
		/// <param name="head"></param>
		/// <returns></returns>
		internal static ImGearMetadataTree FindMetadataTree(ImGearMetadataHead head)
		{			
			ImGearMetadataTree ret = null;
			System.Enum[] tagitem = null;
			if (head.Child == null)
				return ret;
			switch (head.Child.Format)
			{
				case ImGearMetadataFormats.TIF:
					// A TIFF tag tree holds the IPTC tree directly under the RichTIFF IPTC tag.
					ret = ((ImGearMetadataTree)(head.Child)).Children.GetTree(ImGearTIFTagIDs.IPTC_NAA);
					break;

				case ImGearMetadataFormats.TIFFHeaderMetadata:
					 
					Enum[] tagarray1=new Enum[]{
												   (ImGearTIFTagIDs)ImGearMetadataFormats.TIF,
												   ImGearTIFTagIDs.IPTC_NAA
											   };
					tagitem=tagarray1;
					
					ret = head.FindNode(tagitem) as ImGearMetadataTree ;
					break;

				case ImGearMetadataFormats.JPG:
					Enum[] tagarray2=new Enum[]{
												ImGearJPEGTagIDs.APP13, 
												ImGearJPEGTagIDs.APPLEVELS2K, 
												ImGearPHOTOSHOPTagIDs.IMAGEMETADATA	
											   };
					tagitem=tagarray2;

					// The JPEG path is APP13, then the Photoshop resource block, then image
					// metadata. The IPTC tree is a child of that node, with the same tag.
					ImGearMetadataTree rettemp=(ImGearMetadataTree)head.FindNode(tagitem);
				
					if(rettemp!=null)
						ret = rettemp.Children.GetTree(ImGearPHOTOSHOPTagIDs.IMAGEMETADATA);

					break;
			}
			return ret;						
		}

		/// <summary>
		/// Replaces the IPTC record tree in the TIFF or JPEG metadata of the head;
		/// a null tree only removes the existing one.
		/// </summary>
		/// <param name="head"></param>
		/// <param name="tree"></param>
		internal static void SetMetadataTree(ImGearMetadataHead head, ImGearMetadataTree tree)
		{
			Enum[] tagitem=null;
			if(head.Child==null)
			{
				// A page without any metadata cannot take an IPTC tree. For formats other than
				// TIFF and JPEG, nothing is changed.
				ImGearException.ThrowError(ImGearErrorCodes	.NOT_FOUND, "This page does not have metadata.");
			}
			ImGearMetadataTree recMeta=(ImGearMetadataTree)(head.Child);
			ImGearMetadataTree childrenTreeNode = null;
			ImGearMetadataTree retmeta;
			switch (head.Child.Format)
			{
				case ImGearMetadataFormats.TIF:
				case ImGearMetadataFormats.TIFFHeaderMetadata:
					ImGearMetadataTree tagTree= null;
					if (head.Child.Format == ImGearMetadataFormats.TIF)
						tagTree = recMeta;
					else
					{
						tagTree = recMeta.Children.GetTree(ImGearMetadataFormats.TIF);
						if(tagTree ==null)
						{
							tagTree= new ImGearMetadataTree(ImGearMetadataFormats.TIF,(int)ImGearMetadataFormats.TIF);
							recMeta.Children.Add(tagTree);
						}
					}
					if(tagTree!=null)
					{
						// Any old IPTC copy is removed, both the RichTIFF tag and the Photoshop
						// resource inside ImageSourceData. This keeps two differing copies from
						// remaining.
						tagTree.Children.Remove((int)ImGearTIFTagIDs.IPTC_NAA);
						childrenTreeNode = tagTree.Children.GetTree(ImGearTIFTagIDs.IMAGESOURCEDATA);
						if(childrenTreeNode != null)
							childrenTreeNode.Children.Remove((int)ImGearPHOTOSHOPTagIDs.IMAGEMETADATA);
						if(tree!=null)
						{
							tagTree.Children.Add(tree);
							// The tree is retagged so that FindMetadataTree finds it through the
							// RichTIFF IPTC tag.
							tree.Format=ImGearMetadataFormats.TIF;
							tree.Tag=(int)ImGearTIFTagIDs.IPTC_NAA;
						}
					}
					break;

				case ImGearMetadataFormats.JPG:
						tagitem=new Enum[]{ImGearJPEGTagIDs.APP13, ImGearJPEGTagIDs.APPLEVELS2K};
						ImGearMetadataTree photoShopRes = recMeta.Children.GetTree(tagitem);
						if (photoShopRes != null)
							photoShopRes.Children.Remove((int)ImGearPHOTOSHOPTagIDs.IMAGEMETADATA);
						if(tree!=null)
						{
							if(photoShopRes==null)
							{
								retmeta=recMeta.EnsurePath(new IGMetadataTreeDesc[]{new IGMetadataTreeDesc(ImGearMetadataFormats.JPG, ImGearJPEGTagIDs.APP13)});
								// A new APP13 segment gets the Photoshop 3.0 signature leaf,
								// null-terminated, before its resource subtree is added.
								retmeta.Children.Remove((int)ImGearPHOTOSHOPTagIDs.PHOTOSHOP3);
								retmeta.Children.AddOrdered(new ImGearMetadataLeaf(ImGearMetadataFormats.JPG, (int)ImGearPHOTOSHOPTagIDs.PHOTOSHOP3, "Photoshop 3.0" + (char)0, ImGearNativeDataTypes.STRING, false));
								photoShopRes = retmeta.EnsurePath(new IGMetadataTreeDesc[]{new IGMetadataTreeDesc(ImGearMetadataFormats.JPG, ImGearJPEGTagIDs.APPLEVELS2K)});
							}

							ImGearMetadataTree photoshopMetaData = new ImGearMetadataTree(ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP,(int)ImGearPHOTOSHOPTagIDs.IMAGEMETADATA);
							// AddOrdered keeps the resource block ordered by tag. The IPTC tree is
							// added under a fresh image-metadata node, and its tag matches that of
							// the node.
							photoShopRes.Children.AddOrdered(photoshopMetaData);
							photoshopMetaData.Children.Add(tree);
							tree.Format=ImGearMetadataFormats.ImGearIPTC_PHOTOSHOP;
							tree.Tag=(int)ImGearPHOTOSHOPTagIDs.IMAGEMETADATA;
						}
					break;
			}
		}
	}
}
