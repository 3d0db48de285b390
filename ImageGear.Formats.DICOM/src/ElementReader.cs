// Written from its callers (BAC.cs): the part of the element reader that reads one element's
// header (tag, value representation, length) and dispatches its value to the readers in BAC.cs.
// The layout of an element is that of the public DICOM standard: explicit VR elements carry a
// 2-letter VR, and OB, OW, OF, SQ, UT and UN take 2 reserved bytes and a 4-byte length; implicit
// VR elements and the item tags (group FFFE) take a 4-byte length only.
using System;
using System.Collections.Generic;
using System.IO;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Formats.DICOM;

namespace A
{
    internal partial class EAC
    {
        internal partial class BAC
        {
            internal partial class AAC
            {
                /// <summary>
                /// Reads the header of the next element: its tag, its VR (from the stream when
                /// explicit is set, else from the dictionary) and its length. The value is not read.
                /// </summary>
                private void ReadHeader(bool explicitVR)
                {
                    previousTag = tag;
                    previousVR = VR;
                    ReadTagNumber();
                    if (status != TYB.B)
                    {
                        return;
                    }
                    bool itemTag = group == 0xFFFE;
                    bool longLength = true;
                    if (explicitVR && !itemTag)
                    {
                        if (!stream.CheckLength(stream.Position + 2L))
                        {
                            status = TYB.A;
                            return;
                        }
                        stream.Read(buffer.D, 0, 2);
                        if (buffer.D[0] < (byte)'A' || buffer.D[0] > (byte)'Z' || buffer.D[1] < (byte)'A' || buffer.D[1] > (byte)'Z')
                        {
                            status = TYB.C;
                            return;
                        }
                        vrInfo = ValueRepresentationTable.Find(VS.E(2, buffer.D, 0));
                        longLength = vrInfo.Kind == AZB.D || vrInfo.Kind == AZB.E;
                        if (longLength)
                        {
                            // two reserved bytes come before the 4-byte length
                            stream.Seek(2L, IGSeekOrigin.CURRENT);
                        }
                    }
                    if (!stream.CheckLength(stream.Position + (longLength ? 4L : 2L)))
                    {
                        status = TYB.A;
                        return;
                    }
                    length = longLength ? (uint)stream.ReadInt32() : (ushort)stream.ReadInt16();
                    hasUndefinedLength = length == EAC.VM;
                    valueOffset = (uint)stream.Position;
                    valueLength = length;
                }

                /// <summary>
                /// Reads the next element's header only, for the probes: explicit VR when hdr is
                /// set. The caller skips the value.
                /// </summary>
                public void DD(bool hdr, bool hasOB)
                {
                    ReadHeader(hdr);
                    if (status != TYB.B)
                    {
                        length = 0u;
                    }
                }

                /// <summary>
                /// Reads the next element with its value. A value cut short by the end of the stream
                /// leaves the element with status TYB.D.
                /// </summary>
                public void CD(bool explicitVR)
                {
                    currentValue = null;
                    ReadHeader(explicitVR);
                    if (status != TYB.B)
                    {
                        return;
                    }
                    try
                    {
                        Action reader;
                        if (tag == ImGearDICOMTagsIDs.Item || tag == ImGearDICOMTagsIDs.ItemDelimitationItem || tag == ImGearDICOMTagsIDs.SequenceDelimitationItem)
                        {
                            valueCount = 1;
                        }
                        else if (Readers.TryGetValue(VR, out reader))
                        {
                            reader();
                        }
                        else
                        {
                            ReadDefault();
                        }
                        if (currentValue is long)
                        {
                            longValue = (long)currentValue;
                        }
                    }
                    catch (EndOfStreamException)
                    {
                        status = TYB.D;
                    }
                }

                /// <summary>
                /// Fills the reader table. OF (OtherFloatString) has no reader of its own in the
                /// files and is read as bytes, as UN is.
                /// </summary>
                internal void FillReaders(Dictionary<ImGearDICOMValueRepresentations, Action> table)
                {
                    table[ImGearDICOMValueRepresentations.ApplicationEntity] = ReadAE;
                    table[ImGearDICOMValueRepresentations.AgeString] = ReadAS;
                    table[ImGearDICOMValueRepresentations.AttributeTag] = ReadAT;
                    table[ImGearDICOMValueRepresentations.CodeString] = ReadCS;
                    table[ImGearDICOMValueRepresentations.Date] = ReadDA;
                    table[ImGearDICOMValueRepresentations.DecimalString] = ReadDS;
                    table[ImGearDICOMValueRepresentations.DateTime] = ReadDT;
                    table[ImGearDICOMValueRepresentations.FloatingPointSingle] = ReadFL;
                    table[ImGearDICOMValueRepresentations.FloatingPointDouble] = ReadFD;
                    table[ImGearDICOMValueRepresentations.IntegerString] = ReadIS;
                    table[ImGearDICOMValueRepresentations.LongString] = ReadLO;
                    table[ImGearDICOMValueRepresentations.LongText] = ReadLT;
                    table[ImGearDICOMValueRepresentations.OtherByteString] = ReadOB;
                    table[ImGearDICOMValueRepresentations.OtherWordString] = ReadOW;
                    table[ImGearDICOMValueRepresentations.OtherFloatString] = ReadUN;
                    table[ImGearDICOMValueRepresentations.PersonName] = ReadPN;
                    table[ImGearDICOMValueRepresentations.ShortString] = ReadSH;
                    table[ImGearDICOMValueRepresentations.SignedLong] = ReadSL;
                    table[ImGearDICOMValueRepresentations.SequenceOfItems] = ReadSQ;
                    table[ImGearDICOMValueRepresentations.SignedShort] = ReadSS;
                    table[ImGearDICOMValueRepresentations.ShortText] = ReadST;
                    table[ImGearDICOMValueRepresentations.Time] = ReadTM;
                    table[ImGearDICOMValueRepresentations.UniqueIdentifier] = ReadUI;
                    table[ImGearDICOMValueRepresentations.UnsignedLong] = ReadUL;
                    table[ImGearDICOMValueRepresentations.UnsignedShort] = ReadUS;
                    table[ImGearDICOMValueRepresentations.Unknown] = ReadUN;
                    table[ImGearDICOMValueRepresentations.UnlimitedText] = ReadUT;
                }

                /// <summary>
                /// The value readers by value representation (YZB).
                /// </summary>
                private Dictionary<ImGearDICOMValueRepresentations, Action> Readers
                {
                    get
                    {
                        if (readers == null)
                        {
                            readers = new YZB(this);
                        }
                        return readers.Table;
                    }
                }
            }
        }
    }

    /// <summary>
    /// The element reader's table of value readers, one per value representation.
    /// </summary>
    internal class YZB
    {
        public readonly Dictionary<ImGearDICOMValueRepresentations, Action> Table = new Dictionary<ImGearDICOMValueRepresentations, Action>();

        public YZB(EAC.BAC.AAC reader)
        {
            reader.FillReaders(Table);
        }
    }
}
