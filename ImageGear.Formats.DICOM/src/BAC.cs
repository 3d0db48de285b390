/*
 * Parses a DICOM stream into an ImGearMetadataTree and records image facts as it goes. LoadDataset
 * chooses between a forced transfer syntax and the result of EAC.QMB. For Part 10 input it adds a
 * preamble leaf and the file meta information tree from LoadFileMetaInfo, then the data set tree
 * from LoadDataSetTree. LoadSequence and LoadItem recurse through nested sequences and items.
 * Every other element goes to GetPixelDataTreeItem, which updates D and E and may merge repeated
 * values. All of them share one AAC reader, which advances the stream B, tracks nesting depth and
 * decodes values by VR.
 */
namespace A
{
    using App.Metadata;
    using Codecs;
    using ImageGear.Core;
    using ImageGear.Formats;
    using ImageGear.Formats.DICOM;
    using System;
    using System.Globalization;
    using System.IO;

    internal partial class EAC : RasterFormatBase
    {
        internal partial class BAC
        {
            /// <summary>
            /// These are the node ids for the preamble leaf, the file meta information tree, the
            /// data set tree and the root tree that LoadDataset builds.
            /// </summary>
            private const int PreambleNodeId = 5;
            private const int FileMetaInfoNodeId = 6;
            private const int DataSetNodeId = 7;
            private const int RootNodeId = 48;

            /// <summary>
            /// Reads items elements in turn through AAC.DD and checks that they form a plausible
            /// run. Groups must not decrease, no group may exceed 0x7fff, lengths must be even and
            /// values must fit in the stream. When hdr is set, the VR read must also match the
            /// dictionary VR. Each accepted value is skipped by seeking, so B ends past the last
            /// element checked. DetectExplicitVR restores the position afterwards for exactly that
            /// reason.
            /// </summary>
            public bool BuildPixelDataTree(bool hdr, int items, bool hasOB)
            {
                bool flag = false;
                ushort num = 0;
                ushort num2 = 0;
                bool flag2 = false;
                bool flag3 = false;
                ushort num3 = 0;
                // The reader shares B with this object, so every DD call moves this.B.Position
                // forward.
                AAC index = new AAC(this.B, D);
                for (int i = 0; i < items; i++)
                {
                    index.DD(hdr, hasOB);
                    // The first item's group and element are kept for the comparison made on the
                    // second item.
                    if (i == 0)
                    {
                        num = index.Group;
                        num2 = index.Element;
                    }
                    else if (i == 1)
                    {
                        // With hasOB, a second group-0 element whose element number is not larger
                        // than the first one's sets flag2. For example, group 0 element 5 followed
                        // by group 0 element 3 sets it. flag2 only takes effect after the loop.
                        if ((hasOB && (num == 0)) && ((num == index.Group) && (num2 >= index.Element)))
                        {
                            flag2 = true;
                        }
                        // A second element whose combined tag number is 0 sets flag3, which is
                        // also applied after the loop.
                        if (hasOB && (index.TagNumber == 0u))
                        {
                            flag3 = true;
                        }
                    }
                    // Without hasOB, a group-0 element fails the run at once, whatever its
                    // position.
                    if (!hasOB && (index.Group < 1))
                    {
                        if (EAC.YM)
                        {
                            EAC.KMB("Metadata tag for pixel data is invalid: ", Convert.ToString(index.Group, 10));
                        }
                        flag = false;
                        break;
                    }
                    // num3 holds the previous group and starts at 0. Groups may repeat or rise,
                    // but any drop ends the run with false.
                    if (num3 > index.Group)
                    {
                        if (EAC.YM)
                        {
                            EAC.KMB("Pixel data tag is not first");
                        }
                        flag = false;
                        break;
                    }
                    num3 = index.Group;
                    try
                    {
                        // Groups above 0x7fff and odd value lengths both reject the run; a length
                        // of 7, for example, has bit 0 set.
                        if ((index.Group > 0x7fff) || ((index.Length & 1) > 0L))
                        {
                            if (EAC.YM)
                            {
                                EAC.KMB("Invalid pixel data metadata length, unknown encoding option for pixel data.");
                            }
                            flag = false;
                            break;
                        }
                        // With hdr the check is strict: the VR read from the stream must equal the
                        // dictionary VR for the tag, or the run fails. Without hdr, any element
                        // that got this far counts as valid.
                        if (hdr)
                        {
                            if (index.DictionaryVR == index.VR)
                            {
                                flag = true;
                            }
                            else
                            {
                                if (EAC.YM)
                                {
                                    EAC.KMB("Wrong Pixel Data metadata length");
                                }
                                flag = false;
                                break;
                            }
                        }
                        else
                        {
                            flag = true;
                        }
                        if (flag)
                        {
                            // The value is skipped rather than read, but only after CheckLength
                            // confirms the stream reaches Position + Length. Otherwise the run
                            // fails instead of seeking past the end.
                            if (!this.B.CheckLength(this.B.Position + index.Length))
                            {
                                flag = false;
                                break;
                            }
                            this.B.Seek((long)index.Length, IGSeekOrigin.CURRENT);
                        }
                    }
                    catch (EndOfStreamException exception)
                    {
                        // An EndOfStreamException does not break the loop. After the warning the
                        // next item is read, and flag keeps whatever the previous item left in it.
                        ImGearWarning.Warning((ImGearErrorCodes)16, "DICOM: Cannot obtain some metadata");
                        if (EAC.YM)
                        {
                            EAC.KMB(exception.Message, "Exception");
                        }
                    }
                }
                // These post-loop checks can only turn a passing result into false; flag2 and
                // flag3 never make it true.
                if (flag && flag2)
                {
                    if (EAC.YM)
                    {
                        EAC.KMB("Unknown encoding option for Pixel Data metadata.");
                    }
                    flag = false;
                }
                if (flag && flag3)
                {
                    if (EAC.YM)
                    {
                        EAC.KMB("There are no bytes of the pixel data");
                    }
                    flag = false;
                }
                // The result reflects the last item processed. With items equal to 0 the loop
                // never runs and false is returned.
                return flag;
            }

            /// <summary>
            /// Probes the next three elements with hdr set and hasOB clear, then seeks back to the
            /// starting position, so the probe leaves the stream where it found it. The result is
            /// whatever BuildPixelDataTree returned for that run.
            /// </summary>
            private bool DetectExplicitVR()
            {
                long num2 = this.B.Position;
                bool ret = BuildPixelDataTree(true, 3, false);
                this.B.Seek(num2, IGSeekOrigin.BEGIN);
                return ret;
            }

            private ImGearMetadataTree LoadFileMetaInfo()
            {
                // The probe result is the argument passed to CD for every meta information element
                // read below.
                bool flag = DetectExplicitVR();
                bool hdr = false;
                int num = 0;
                long num2 = 0L;
                bool endOfItems = false;
                ushort num3 = 0;
                long num4 = 0L;
                ImGearMetadataTree tree2 = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, FileMetaInfoNodeId);
                AAC index = new AAC(this.B, D);
                // At most ten elements are read. The loop also stops on an end status, a
                // non-group-2 element, a falling element number, or the group length being
                // consumed exactly.
                for (int i = 0; (i < 10) && !endOfItems; i++)
                {
                    // num4 marks this element's first byte so it can be rewound if the element
                    // belongs to the data set.
                    num4 = this.B.Position;
                    index.CD(flag);
                    // TYB.A is the status ReadTagNumber sets when fewer than four bytes remain
                    // before a tag; TYB.C ends reading in the same way.
                    endOfItems = (index.Status == TYB.C) || (index.Status == TYB.A);
                    if (!endOfItems)
                    {
                        if (index.Group != 2)
                        {
                            endOfItems = true;
                            // Seeking back by the bytes consumed since num4 returns the stream to
                            // this element's first byte. LoadDataSetTree then reads it again as
                            // the first data set element.
                            this.B.Seek(-(this.B.Position - num4), IGSeekOrigin.CURRENT);
                        }
                        if (index.Tag == ImGearDICOMTagsIDs.FileMetaInformationGroupLength)
                        {
                            hdr = true;
                            // The group length counts bytes after its own element, so num2 records
                            // the position right after it. The loop ends when Position - num2 equals num
                            // exactly; an overshoot keeps reading until one of the other exits.
                            num = Convert.ToInt32(index.Value);
                            num2 = this.B.Position;
                        }
                        else if (index.Tag == ImGearDICOMTagsIDs.TransferSyntaxUID)
                        {
                            // The transfer syntax UID string is handed to C.H here, before
                            // LoadDataSetTree reads C.J and C.I.
                            string tSUID = (string)index.Value;
                            C.H(tSUID);
                        }
                        // num3 is the previous element number. An element smaller than the last
                        // one ends reading without a rewind, and that element is not added to the
                        // tree.
                        if (num3 > index.Element)
                        {
                            endOfItems = true;
                        }
                    }
                    if (!endOfItems)
                    {
                        // Only elements that passed the checks above become leaves of the meta
                        // information tree.
                        GetPixelDataTreeItem(tree2, index);
                        if (hdr && ((this.B.Position - num2) == num))
                        {
                            break;
                        }
                    }
                    num3 = index.Element;
                }
                return tree2;
            }

            /// <summary>
            /// Records rows, columns and bits allocated from group 40 elements. The flag is set
            /// the first time group 40 appears at depth 0. After that, elements inside a sequence
            /// or item no longer update D.
            /// </summary>
            private void GetImageInfo(AAC ut)
            {
                if (ut.Group != 40)
                {
                    return;
                }
                // The flag only turns on at depth 0. Group 40 elements met inside a sequence
                // before any top-level group 40 element therefore still update D.
                if ((ut.Depth == 0) && !ut.ImageGroupSeen)
                {
                    ut.ImageGroupSeen = true;
                }
                if ((ut.Depth != 0) && ut.ImageGroupSeen)
                {
                    return;
                }
                switch (ut.Tag)
                {
                    case ImGearDICOMTagsIDs.Rows:
                        D.A = ut.GetUShortValue();
                        break;

                    case ImGearDICOMTagsIDs.Columns:
                        D.B = ut.GetUShortValue();
                        break;

                    case ImGearDICOMTagsIDs.BitsAllocated:
                        D.C = ut.GetUShortValue();
                        break;
                }
            }

            /// <summary>
            /// Derives a pixel data VR from the BitsStored leaf at the top of the given tree. More
            /// than 8 bits gives OtherWordString and anything else gives OtherByteString. A missing
            /// or non-leaf BitsStored node leaves num at 0, so OtherByteString is returned.
            /// </summary>
            private ImGearDICOMValueRepresentations GetVR(ImGearMetadataTree tree)
            {
                int num = 0;
                ImGearMetadataNode node = tree.Children.LookUp((int)ImGearDICOMTagsIDs.BitsStored);
                if (node is ImGearMetadataLeaf)
                {
                    ImGearMetadataLeaf node2 = (ImGearMetadataLeaf)node;
                    // BitsStored may be stored as an array, such as a ushort[] from ReadUS, in
                    // which case its first entry is used.
                    if (node2.Data is Array)
                    {
                        Array data = (Array)node2.Data;
                        num = Convert.ToInt32(data.GetValue(0));
                    }
                    else
                    {
                        num = Convert.ToInt32(node2.Data);
                    }
                }
                // For example, BitsStored 12 returns OtherWordString and BitsStored 8 returns
                // OtherByteString.
                if (num > 8)
                {
                    return ImGearDICOMValueRepresentations.OtherWordString;
                }
                return ImGearDICOMValueRepresentations.OtherByteString;
            }

            /// <summary>
            /// Handles one parsed element at the current nesting level. GetImageInfo sees it first,
            /// and top-level PixelData and NumberOfFrames update E. The element then becomes a leaf
            /// of tree unless it is filtered out or merged into the previous leaf.
            /// </summary>
            private void GetPixelDataTreeItem(ImGearMetadataTree tree, AAC ut)
            {
                GetImageInfo(ut);
                if ((ut.Tag == ImGearDICOMTagsIDs.PixelData) && (ut.Depth == 0))
                {
                    // ValueOffset and ValueLength are stored in E.J and E.K only at depth 0, so
                    // pixel data inside a sequence does not overwrite them.
                    E.J = ut.ValueOffset;
                    E.K = ut.ValueLength;
                }
                if ((ut.Tag == ImGearDICOMTagsIDs.NumberOfFrames) && (ut.Depth == 0))
                {
                    E.M = ut.LongValue;
                }
                // Elements with element number 0 and the sequence and item delimitation items are
                // never added. This also keeps the delimiter that ends an undefined-length
                // LoadSequence or LoadItem loop out of the tree.
                if (((ut.Element != 0) && (ut.Tag != ImGearDICOMTagsIDs.SequenceDelimitationItem)) && (ut.Tag != ImGearDICOMTagsIDs.ItemDelimitationItem))
                {
                    // Merging needs three things: the reader's mergeRepeated option, the same tag
                    // and VR as the element just before it, and MergeValues succeeding. When
                    // MergeValues returns false, a fresh leaf is added instead.
                    if ((ut.MergeRepeated && (ut.PreviousTag == ut.Tag)) && (ut.PreviousVR == ut.VR) && MergeValues(tree, ut.Value, ut.VR))
                    {
                        return;
                    }
                    tree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.DICOM, (int)ut.Tag, ut.Value, ut.VR, IsValueGroup(ut.Tag)));
                }
            }

            /// <summary>
            /// Appends A_0 to the data of the last child of tree, which must be a leaf, and returns
            /// true when the values now live there. False tells the caller to add a new leaf. On
            /// some false paths the last child is removed first, because its data is null, cannot
            /// become an array, or is empty.
            /// </summary>
            private bool MergeValues(ImGearMetadataTree tree, object A_0, ImGearDICOMValueRepresentations A_1)
            {
                if ((tree.Children.Count == 0) || (A_0 == null))
                {
                    return false;
                }
                if (A_0 is Array)
                {
                    Array array = A_0 as Array;
                    // An empty incoming array returns true, so the caller adds nothing and the
                    // empty value is dropped.
                    if (array.Length == 0)
                    {
                        return true;
                    }
                    ImGearMetadataLeaf leaf = tree.Children[tree.Children.Count - 1] as ImGearMetadataLeaf;
                    if (leaf == null)
                    {
                        return false;
                    }
                    if (leaf.Data == null)
                    {
                        // A leaf with null data is removed so that the new leaf added by the
                        // caller takes its place.
                        tree.Children.RemoveAt(tree.Children.Count - 1);
                        return false;
                    }
                    Array data = leaf.Data as Array;
                    // A scalar stored earlier is wrapped into a one-element array and written back
                    // to the leaf before the append.
                    if (data == null)
                    {
                        data = this.ToArray(leaf.Data, A_1);
                        if (data == null)
                        {
                            tree.Children.RemoveAt(tree.Children.Count - 1);
                            return false;
                        }
                        leaf.Data = data;
                    }
                    if (data.Length == 0)
                    {
                        tree.Children.RemoveAt(tree.Children.Count - 1);
                        return false;
                    }
                    // The result array type follows the existing data, and for 16- and 32-bit data
                    // the VR picks signed or unsigned. Existing data of any other array type
                    // returns false and leaves the leaf unchanged.
                    Array destinationArray;
                    if (data is byte[])
                    {
                        destinationArray = new byte[array.Length + data.Length];
                    }
                    else if (data is short[])
                    {
                        if (A_1 == ImGearDICOMValueRepresentations.SignedShort)
                        {
                            destinationArray = new short[array.Length + data.Length];
                        }
                        else
                        {
                            destinationArray = new ushort[array.Length + data.Length];
                        }
                    }
                    else if (data is int[])
                    {
                        if (A_1 == ImGearDICOMValueRepresentations.SignedLong)
                        {
                            destinationArray = new int[array.Length + data.Length];
                        }
                        else
                        {
                            destinationArray = new uint[array.Length + data.Length];
                        }
                    }
                    else if (data is float[])
                    {
                        destinationArray = new float[array.Length + data.Length];
                    }
                    else if (data is double[])
                    {
                        destinationArray = new double[array.Length + data.Length];
                    }
                    else
                    {
                        if (!(data is string[]))
                        {
                            return false;
                        }
                        destinationArray = new string[array.Length + data.Length];
                    }
                    // Old values come first and new ones follow, so existing {1, 2} merged with
                    // incoming {3} becomes {1, 2, 3}.
                    Array.Copy(data, 0, destinationArray, 0, data.Length);
                    Array.Copy(array, 0, destinationArray, data.Length, array.Length);
                    leaf.Data = destinationArray;
                    return true;
                }
                // A scalar is wrapped by ToArray and merged through the array path. If ToArray
                // returns null, the recursive call sees null and returns false.
                return MergeValues(tree, ToArray(A_0, A_1), A_1);
            }

            /// <summary>
            /// Wraps a single boxed value in a one-element array of matching type. SignedShort and
            /// SignedLong select the signed element types.
            /// </summary>
            private Array ToArray(object A_0, ImGearDICOMValueRepresentations B)
            {
                if (A_0 is byte)
                {
                    byte[] buffer = new byte[1];
                    buffer[0] = (byte)A_0;
                    return buffer;
                }
                if (A_0 is short)
                {
                    if (B == ImGearDICOMValueRepresentations.SignedShort)
                    {
                        short[] numArray = new short[1];
                        numArray[0] = (short)A_0;
                        return numArray;
                    }
                    ushort[] numArray2 = new ushort[1];
                    numArray2[0] = (ushort)A_0;
                    return numArray2;
                }
                if (A_0 is int)
                {
                    if (B == ImGearDICOMValueRepresentations.SignedLong)
                    {
                        int[] numArray3 = new int[1];
                        numArray3[0] = (int)A_0;
                        return numArray3;
                    }
                    uint[] numArray4 = new uint[1];
                    numArray4[0] = (uint)A_0;
                    return numArray4;
                }
                if (A_0 is float)
                {
                    float[] numArray5 = new float[1];
                    numArray5[0] = (float)A_0;
                    return numArray5;
                }
                if (A_0 is double)
                {
                    double[] numArray6 = new double[1];
                    numArray6[0] = (double)A_0;
                    return numArray6;
                }
                if (A_0 is string)
                {
                    string[] str = new string[1];
                    str[0] = (string)A_0;
                    return str;
                }
                // Any other value type gives null, which MergeValues treats as not mergeable.
                return null;
            }

            private bool IsValueGroup(ImGearDICOMTagsIDs tag)
            {
                return IZB.B(tag);
            }

            /// <summary>
            /// Reads the children of one item into a new subtree whose id is the item's tag,
            /// recursing into nested sequences, and adds the subtree to tree. Depth is raised for
            /// the children and lowered afterwards, so GetImageInfo and GetPixelDataTreeItem know
            /// they are nested. Returns the reader status after the last child.
            /// </summary>
            private TYB LoadItem(ImGearMetadataTree tree, AAC ut)
            {
                // Every child is read with the C.J setting taken once at entry.
                bool flag = C.J;
                ImGearMetadataTree node = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, (int)ut.Tag);
                ut.StartSequence();
                // When Length equals EAC.VM, children are read until the ItemDelimitationItem tag
                // comes up. Otherwise, Length bytes are counted from the stream position after the
                // item header.
                if (ut.Length == EAC.VM)
                {
                    // Both loops also stop once the reader status leaves TYB.B, so a short stream
                    // ends the item instead of looping.
                    while ((ut.Tag != ImGearDICOMTagsIDs.ItemDelimitationItem) && (ut.Status == TYB.B))
                    {
                        ut.CD(flag);
                        // Children with status TYB.C or the default TYB value are read but not
                        // stored.
                        if ((ut.Status != TYB.C) && (ut.Status != default(TYB)))
                        {
                            if (ut.VR == ImGearDICOMValueRepresentations.SequenceOfItems)
                            {
                                this.LoadSequence(node, ut);
                            }
                            else if (ut.Tag == ImGearDICOMTagsIDs.Item)
                            {
                                this.LoadItem(node, ut);
                            }
                            else
                            {
                                this.GetPixelDataTreeItem(node, ut);
                            }
                        }
                    }
                }
                else
                {
                    // The position is taken after the header, so only child bytes count against
                    // tagLength. With a length of 20 and a position of 100 here, reading continues
                    // while Position is below 120.
                    uint position = (uint)this.B.Position;
                    uint tagLength = ut.Length;
                    while ((tagLength > (this.B.Position - position)) && (ut.Status == TYB.B))
                    {
                        ut.CD(flag);
                        if ((ut.Status != TYB.C) && (ut.Status != default(TYB)))
                        {
                            if (ut.VR == ImGearDICOMValueRepresentations.SequenceOfItems)
                            {
                                this.LoadSequence(node, ut);
                            }
                            else
                            {
                                this.GetPixelDataTreeItem(node, ut);
                            }
                        }
                    }
                }
                // The subtree is attached even if reading stopped early. EndSequence must run to
                // balance the StartSequence above.
                tree.Children.Add(node);
                ut.EndSequence();
                return ut.Status;
            }

            /// <summary>
            /// Uses the same reading scheme as LoadItem, but for a sequence. The undefined-length
            /// loop ends on SequenceDelimitationItem. In both branches, Item tags recurse into
            /// LoadItem, so each item becomes its own subtree under this sequence's subtree.
            /// </summary>
            private TYB LoadSequence(ImGearMetadataTree tree, AAC ut)
            {
                bool flag = C.J;
                ImGearMetadataTree node = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, (int)ut.Tag);
                ut.StartSequence();
                if (ut.Length == EAC.VM)
                {
                    while ((ut.Tag != ImGearDICOMTagsIDs.SequenceDelimitationItem) && (ut.Status == TYB.B))
                    {
                        ut.CD(flag);
                        if ((ut.Status != TYB.C) && (ut.Status != default(TYB)))
                        {
                            if (ut.VR == ImGearDICOMValueRepresentations.SequenceOfItems)
                            {
                                this.LoadSequence(node, ut);
                            }
                            else if (ut.Tag == ImGearDICOMTagsIDs.Item)
                            {
                                this.LoadItem(node, ut);
                            }
                            else
                            {
                                this.GetPixelDataTreeItem(node, ut);
                            }
                        }
                    }
                }
                else
                {
                    // As in LoadItem, the byte count starts after the sequence header, so only
                    // item bytes are measured against tagLength.
                    uint position = (uint)this.B.Position;
                    uint tagLength = ut.Length;
                    while ((tagLength > (this.B.Position - position)) && (ut.Status == TYB.B))
                    {
                        ut.CD(flag);
                        if ((ut.Status != TYB.C) && (ut.Status != default(TYB)))
                        {
                            if (ut.VR == ImGearDICOMValueRepresentations.SequenceOfItems)
                            {
                                this.LoadSequence(node, ut);
                            }
                            else if (ut.Tag == ImGearDICOMTagsIDs.Item)
                            {
                                this.LoadItem(node, ut);
                            }
                            else
                            {
                                this.GetPixelDataTreeItem(node, ut);
                            }
                        }
                    }
                }
                tree.Children.Add(node);
                ut.EndSequence();
                return ut.Status;
            }

            /// <summary>
            /// Reads top-level data set elements from the current stream position until the reader
            /// status leaves TYB.B, all under a node with DataSetNodeId. Sequences go to
            /// LoadSequence, items to LoadItem and the rest to GetPixelDataTreeItem.
            /// </summary>
            private ImGearMetadataTree LoadDataSetTree(LZB.KZB inf)
            {
                bool flag = C.J;
                // The byte order from C replaces the little-endian order used for file meta
                // information, so it must be set before the first element is read.
                this.B.ByteOrder = C.I;
                ImGearMetadataTree node = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, DataSetNodeId);
                // inf.MC and inf.EC become the reader's extraOption and mergeRepeated.
                // Repeated-tag merging can therefore apply to data set elements, while the other
                // readers here use the two-argument constructor with both false.
                AAC index = new AAC(this.B, D, inf.MC, inf.EC);
                while (index.Status == TYB.B)
                {
                    index.CD(flag);
                    // Elements with status TYB.D are stored as well as TYB.B ones, though only
                    // TYB.B keeps the loop going.
                    if (index.Status == TYB.B || index.Status == TYB.D)
                    {
                        if (index.VR == ImGearDICOMValueRepresentations.SequenceOfItems)
                        {
                            this.LoadSequence(node, index);
                        }
                        else if (index.Tag == ImGearDICOMTagsIDs.Item)
                        {
                            this.LoadItem(node, index);
                        }
                        else
                        {
                            this.GetPixelDataTreeItem(node, index);
                        }
                    }
                }
                return node;
            }

            /// <summary>
            /// Builds this.A, the root tree, from the stream. Either inf.NC with an explicit syntax
            /// forces a new C, or EAC.QMB is called with B, C and inf. If neither yields true,
            /// this.A is left untouched and nothing is read.
            /// </summary>
            public void LoadDataset(LZB.KZB inf)
            {
                ImGearDICOMTransferSyntaxes imageGearTransferSyntax = inf.CC;
                bool isEditing = inf.NC;
                bool flag2 = false;
                bool flag3 = false;
                // AUTODETECT, PART_10 and UNKNOWN are not treated as forced choices. With inf.NC
                // set and one of those three, flag2 stays false, and because QMB is only called in
                // the else branch, nothing is loaded.
                if (isEditing)
                {
                    if (((imageGearTransferSyntax != ImGearDICOMTransferSyntaxes.AUTODETECT) && (imageGearTransferSyntax != ImGearDICOMTransferSyntaxes.PART_10)) && (imageGearTransferSyntax != ImGearDICOMTransferSyntaxes.UNKNOWN))
                    {
                        flag2 = true;
                        C = new EAC.SZB(imageGearTransferSyntax);
                    }
                }
                else
                {
                    flag3 = EAC.QMB(this.B, C, inf);
                }
                if (flag2 || flag3)
                {
                    // Reading restarts at byte 0 whichever path led here.
                    this.B.Seek(0L, IGSeekOrigin.BEGIN);
                    // A fresh root replaces any earlier tree, so a second call does not append to
                    // the first.
                    this.A = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, RootNodeId);
                    if (flag3)
                    {
                        // Only a PART_10 value in C.D after QMB adds the preamble and meta
                        // information. The forced path via flag2 reads the data set straight from
                        // byte 0.
                        if (C.D == ImGearDICOMTransferSyntaxes.PART_10)
                        {
                            // The preamble leaf holds a new byte array of MM zeros created here;
                            // the stream's own bytes are skipped, not copied.
                            Array preamble = Array.CreateInstance(typeof(byte), MM);
                            this.A.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.DICOM, PreambleNodeId, preamble, MM, true));
                            // The stream skips 128 bytes and then 4 more, landing on the first
                            // file meta information element.
                            this.B.Seek(128L, IGSeekOrigin.BEGIN);
                            this.B.Seek(4L, IGSeekOrigin.CURRENT);
                            // Meta information is read little-endian; LoadDataSetTree later
                            // switches to C.I.
                            this.B.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
                            ImGearMetadataTree fileMetaInfo = LoadFileMetaInfo();
                            this.A.Children.Add(fileMetaInfo);
                        }
                        else if (imageGearTransferSyntax != ImGearDICOMTransferSyntaxes.AUTODETECT)
                        {
                            if (C.F(imageGearTransferSyntax))
                            {
                                C.C = imageGearTransferSyntax;
                            }
                            else
                            {
                                ImGearException.ThrowError((ImGearErrorCodes)10, "another dataset version was set on the ITransferSyntax option");
                            }
                        }
                    }

                    // The data set tree is read from the current stream position. That is where
                    // the meta information reading stopped, or byte 0 in the other cases.
                    ImGearMetadataTree node = LoadDataSetTree(inf);
                    this.A.Children.Add(node);
                }
            }

            internal partial class AAC
            {
                private ImGearDICOMTagsIDs tag;
                private EndianStream stream;
                private ushort group;
                private ushort element;
                private ImGearDICOMMetadataDictRecord dictRecord;
                private ValueRepresentationInfo vrInfo;
                private uint length;
                private object currentValue;
                private int valueCount;
                private ZZB buffer;
                private TYB status;
                private EAC.TZB imageInfo;
                /// <summary>
                /// Counts open sequences and items; only StartSequence and EndSequence change it.
                /// </summary>
                private int depth;
                /// <summary>
                /// GetImageInfo sets this the first time a group 40 element is seen at depth 0.
                /// </summary>
                private bool imageGroupSeen;
                private uint valueOffset;
                private uint valueLength;
                private bool hasUndefinedLength;
                private long longValue;
                private bool extraOption;
                /// <summary>
                /// Set from the constructor; GetPixelDataTreeItem merges repeated tags only when it
                /// is true.
                /// </summary>
                private bool mergeRepeated;
                private ImGearDICOMTagsIDs previousTag;
                private ImGearDICOMValueRepresentations previousVR;
                private YZB readers;

                public AAC(EndianStream stream, EAC.TZB imageInfo)
                {
                    Initialize(stream, imageInfo, false, false);
                }

                public AAC(EndianStream stream, EAC.TZB imageInfo, bool extraOption, bool mergeRepeated)
                {
                    Initialize(stream, imageInfo, extraOption, mergeRepeated);
                }

                public long LongValue
                {
                    get { return longValue; }
                }

                public uint ValueOffset
                {
                    get { return valueOffset; }
                }

                /// <summary>
                /// Reports EAC.VM in place of valueLength when hasUndefinedLength is set.
                /// </summary>
                public uint ReportedLength
                {
                    get
                    {
                        if (hasUndefinedLength)
                        {
                            return EAC.VM;
                        }
                        return valueLength;
                    }
                }

                public uint ValueLength
                {
                    get { return valueLength; }
                }

                public bool MergeRepeated
                {
                    get { return mergeRepeated; }
                }

                /// <summary>
                /// Returns the first entry for array values and the value itself otherwise; for
                /// example, a ushort[] {512, 1} gives 512. Convert.ToUInt16 throws for numbers
                /// outside 0 to 65535.
                /// </summary>
                public ushort GetUShortValue()
                {
                    if (currentValue is Array)
                    {
                        Array array = (Array)currentValue;
                        return Convert.ToUInt16(array.GetValue(0));
                    }
                    return Convert.ToUInt16(currentValue);
                }

                /// <summary>
                /// StartSequence and EndSequence must be called in pairs around a nested read, so
                /// that Depth 0 again means a top-level element.
                /// </summary>
                public void StartSequence()
                {
                    depth++;
                }

                public void EndSequence()
                {
                    depth--;
                }

                public int Depth
                {
                    get { return depth; }
                }

                public bool ImageGroupSeen
                {
                    get { return imageGroupSeen; }
                    set { imageGroupSeen = value; }
                }

                /// <summary>
                /// Counts the values in a multi-value text: none for an empty buffer, otherwise one
                /// plus one per byte equal to 92 among the first count bytes. Five bytes containing
                /// two such bytes give 3, and a trailing one adds an empty last value.
                /// </summary>
                private int CountValues(byte[] data, int count)
                {
                    int values = 0;
                    if (count > 0)
                    {
                        values = 1;
                    }
                    for (int i = 0; i < count; i++)
                    {
                        if (data[i] == 92)
                        {
                            values++;
                        }
                    }
                    return values;
                }

                /// <summary>
                /// Lengths above int.MaxValue are rejected because the readers cast length to int,
                /// and values running past the stream end are rejected too. Both throw
                /// EndOfStreamException, which BuildPixelDataTree catches.
                /// </summary>
                private void CheckLength()
                {
                    if ((length > int.MaxValue) || !stream.CheckLength(stream.Position + length))
                    {
                        throw new EndOfStreamException();
                    }
                }

                /// <summary>
                /// Reads length bytes into buffer.D and returns a string, or a string array when
                /// split finds more than one value. split is false for LT, ST and UT, so their text
                /// stays whole.
                /// </summary>
                private void ReadString(bool split)
                {
                    CheckLength();
                    valueCount = (int)length;
                    buffer.C = valueCount;
                    stream.Read(buffer.D, 0, valueCount);
                    if (split)
                    {
                        valueCount = CountValues(buffer.D, valueCount);
                    }
                    else
                    {
                        valueCount = 1;
                    }
                    // valueCount is 0 only for a split read of zero length, which yields an empty
                    // string.
                    if (valueCount == 0)
                    {
                        currentValue = "";
                        return;
                    }
                    if (valueCount == 1)
                    {
                        currentValue = VS.E(buffer.C, buffer.D, 0);
                        return;
                    }
                    string[] values = new string[valueCount];
                    int start = 0;
                    int index = 0;
                    int count = 0;
                    // Each byte equal to 92 closes a value running from start up to that byte, and
                    // start then moves past it. For five bytes with the separator at index 2,
                    // values[0] spans indexes 0 to 1 and start becomes 3.
                    while (index < buffer.C && count < valueCount)
                    {
                        if (buffer.D[index] == 92)
                        {
                            values[count] = VS.E(index - start, buffer.D, start);
                            count++;
                            start = index + 1;
                        }
                        index++;
                    }
                    // The bytes after the last separator form the final value. If the separator is
                    // the last byte, start passes buffer.C - 1 and the last entry stays null.
                    if (start <= buffer.C - 1)
                    {
                        values[count] = VS.E(buffer.C - start, buffer.D, start);
                    }
                    currentValue = values;
                }

                /// <summary>
                /// Reads length bytes into a new array held as the value. CheckLength runs first so
                /// the read fits within the stream.
                /// </summary>
                private void ReadBytes()
                {
                    CheckLength();
                    valueCount = (int)length;
                    byte[] bytes = stream.ReadBytes(valueCount);
                    currentValue = bytes;
                }

                /// <summary>
                /// For an Item tag or a length equal to EAC.VM, nothing is read from the stream.
                /// Otherwise, the value is read as split text.
                /// </summary>
                private void ReadDefault()
                {
                    valueCount = 1;
                    if (Tag != ImGearDICOMTagsIDs.Item)
                    {
                        if (Length != EAC.VM)
                        {
                            ReadString(true);
                        }
                    }
                }

                private void ReadAE()
                {
                    ReadString(true);
                }

                private void ReadAS()
                {
                    ReadString(true);
                }

                /// <summary>
                /// Reads 16-bit words and joins each pair into one 32-bit tag number, with the
                /// first word high and the second low. valueCount is length / 4, one per tag.
                /// </summary>
                private void ReadAT()
                {
                    ReadUS();
                    valueCount = (int)length / 4;
                    if (currentValue != null)
                    {
                        if (currentValue is Array)
                        {
                            ushort[] words = (ushort[])currentValue;
                            uint[] tags = new uint[words.Length / 2];
                            for (int i = 0; i < tags.Length; i++)
                            {
                                // For example, words 3 and 5 give 0x00030005, which is 196613.
                                tags[i] = (uint)words[i * 2] << 16 | words[i * 2 + 1];
                            }
                            // A single pair is kept as a scalar uint rather than a one-element
                            // array.
                            if (tags.Length == 1)
                            {
                                currentValue = tags[0];
                                return;
                            }
                            currentValue = tags;
                            return;
                        }
                        currentValue = (uint)currentValue;
                    }
                }

                private void ReadCS()
                {
                    ReadString(true);
                }

                private void ReadDA()
                {
                    ReadString(true);
                }

                /// <summary>
                /// Parses split text with invariant culture, so a period is the decimal separator
                /// whatever the locale. Empty entries, and null entries left by a trailing
                /// separator, stay 0.
                /// </summary>
                private void ReadDS()
                {
                    ReadString(true);
                    if (currentValue is Array)
                    {
                        string[] texts = (string[])currentValue;
                        double[] numbers = new double[texts.Length];
                        // A parse failure stops the loop and keeps the numbers parsed so far.
                        // Entries 1.5, x and 2 give {1.5, 0, 0}.
                        try
                        {
                            for (int i = 0; i < texts.Length; i++)
                            {
                                if (texts[i] != null && texts[i].Length > 0)
                                {
                                    numbers[i] = double.Parse(texts[i], NumberFormatInfo.InvariantInfo);
                                }
                            }
                        }
                        catch (FormatException)
                        {
                        }
                        catch (OverflowException)
                        {
                        }
                        currentValue = numbers;
                        return;
                    }
                    // A single value that is empty or does not parse becomes 0.
                    double number = 0d;
                    string text = (string)currentValue;
                    if (text.Length > 0)
                    {
                        try
                        {
                            number = double.Parse(text, NumberFormatInfo.InvariantInfo);
                        }
                        catch (FormatException)
                        {
                        }
                        catch (OverflowException)
                        {
                        }
                        catch (ArgumentNullException)
                        {
                        }
                    }
                    currentValue = number;
                }

                private void ReadDT()
                {
                    ReadString(true);
                }

                /// <summary>
                /// Reads 4-byte floats. Like the other fixed-size readers, it produces a scalar for
                /// exactly one value and an array otherwise.
                /// </summary>
                private void ReadFL()
                {
                    CheckLength();
                    // Integer division drops a partial value, so length 10 gives 2 floats. Length
                    // 0 gives an empty array.
                    valueCount = (int)(length / 4u);
                    if (valueCount == 1)
                    {
                        float single = (float)stream.ReadSingle();
                        currentValue = single;
                        return;
                    }
                    currentValue = Array.CreateInstance(typeof(float), valueCount);
                    // Multiple values are read in one block into buffer.D and then converted at
                    // offsets i * 4.
                    buffer.C = valueCount * 4;
                    stream.Read(buffer.D, 0, buffer.C);
                    float[] values = (float[])currentValue;
                    for (int i = 0; i < valueCount; i++)
                    {
                        values[i] = ByteConverter.ReadSingle(buffer.D, i * 4);
                    }
                }

                /// <summary>
                /// Follows the same pattern as ReadFL with 8-byte doubles; length 24 gives 3
                /// values.
                /// </summary>
                private void ReadFD()
                {
                    CheckLength();
                    valueCount = (int)(length / 8u);
                    if (valueCount == 1)
                    {
                        double single = stream.ReadDouble();
                        currentValue = single;
                        return;
                    }
                    currentValue = Array.CreateInstance(typeof(double), valueCount);
                    buffer.C = valueCount * 8;
                    stream.Read(buffer.D, 0, buffer.C);
                    double[] values = (double[])currentValue;
                    for (int i = 0; i < valueCount; i++)
                    {
                        values[i] = ByteConverter.ReadDouble(buffer.D, i * 8);
                    }
                }

                /// <summary>
                /// Parses split integer text with Convert.ToInt64, which turns a null entry left by
                /// a trailing separator into 0.
                /// </summary>
                private void ReadIS()
                {
                    ReadString(true);
                    if (currentValue is Array)
                    {
                        string[] texts = (string[])currentValue;
                        long[] numbers = new long[texts.Length];
                        try
                        {
                            for (int i = 0; i < texts.Length; i++)
                            {
                                numbers[i] = Convert.ToInt64(texts[i]);
                            }
                        }
                        catch (FormatException)
                        {
                            // Unlike ReadDS, one bad entry discards every value: the result
                            // becomes a one-element array holding 0. Entries 12 and ab give {0}.
                            numbers = new long[1];
                        }
                        catch (InvalidCastException)
                        {
                            numbers = new long[1];
                        }
                        currentValue = numbers;
                        return;
                    }
                    long number = 0L;
                    try
                    {
                        number = Convert.ToInt64((string)currentValue);
                    }
                    catch (FormatException)
                    {
                    }
                    catch (InvalidCastException)
                    {
                    }
                    // A single value that fails to convert becomes 0.
                    currentValue = number;
                }

                private void ReadLO()
                {
                    ReadString(true);
                }

                private void ReadLT()
                {
                    ReadString(false);
                }

                /// <summary>
                /// OB, OD, OW and UN values with length EAC.VM are not read here. valueCount is set
                /// to 1 either way, even after a multi-value read.
                /// </summary>
                private void ReadOB()
                {
                    if (Length != EAC.VM)
                    {
                        ReadBytes();
                    }
                    valueCount = 1;
                }

                /// <summary>
                /// Reuses ReadFD, then overrides its count with 1.
                /// </summary>
                private void ReadOD()
                {
                    if (Length != EAC.VM)
                    {
                        ReadFD();
                    }
                    valueCount = 1;
                }

                private void ReadOW()
                {
                    if (Length != EAC.VM)
                    {
                        ReadUS();
                    }
                    valueCount = 1;
                }

                private void ReadPN()
                {
                    ReadString(true);
                }

                private void ReadSH()
                {
                    ReadString(true);
                }

                /// <summary>
                /// Reads signed 32-bit values, converting multiple values with the stream's byte
                /// order; length 12 gives three ints.
                /// </summary>
                private void ReadSL()
                {
                    CheckLength();
                    valueCount = (int)(length / 4u);
                    if (valueCount == 1)
                    {
                        int single = stream.ReadInt32();
                        currentValue = single;
                        return;
                    }
                    currentValue = Array.CreateInstance(typeof(int), valueCount);
                    buffer.C = valueCount * 4;
                    stream.Read(buffer.D, 0, buffer.C);
                    int[] values = (int[])currentValue;
                    for (int i = 0; i < valueCount; i++)
                    {
                        values[i] = ByteConverter.ReadInt32(buffer.D, i * 4, stream.ByteOrder);
                    }
                }

                /// <summary>
                /// No bytes are read for SQ; LoadSequence and LoadItem read the nested elements.
                /// </summary>
                private void ReadSQ()
                {
                    valueCount = 1;
                }

                /// <summary>
                /// Reads signed 16-bit values; length 6 gives three shorts.
                /// </summary>
                private void ReadSS()
                {
                    CheckLength();
                    valueCount = (int)(length / 2u);
                    if (valueCount == 1)
                    {
                        short single = stream.ReadInt16();
                        currentValue = single;
                        return;
                    }
                    currentValue = Array.CreateInstance(typeof(short), valueCount);
                    buffer.C = valueCount * 2;
                    stream.Read(buffer.D, 0, buffer.C);
                    short[] values = (short[])currentValue;
                    for (int i = 0; i < valueCount; i++)
                    {
                        values[i] = ByteConverter.ReadInt16(buffer.D, i * 2, stream.ByteOrder);
                    }
                }

                private void ReadST()
                {
                    ReadString(false);
                }

                private void ReadTM()
                {
                    ReadString(true);
                }

                private void ReadUI()
                {
                    ReadString(true);
                }

                /// <summary>
                /// Unsigned 32-bit values are read as Int32 and cast, which keeps the bit pattern,
                /// so 0xFFFFFFFF becomes 4294967295.
                /// </summary>
                private void ReadUL()
                {
                    CheckLength();
                    valueCount = (int)(length / 4u);
                    if (valueCount == 1)
                    {
                        uint single = (uint)stream.ReadInt32();
                        currentValue = single;
                        return;
                    }
                    currentValue = Array.CreateInstance(typeof(uint), valueCount);
                    buffer.C = valueCount * 4;
                    stream.Read(buffer.D, 0, buffer.C);
                    uint[] values = (uint[])currentValue;
                    for (int i = 0; i < valueCount; i++)
                    {
                        values[i] = (uint)ByteConverter.ReadInt32(buffer.D, i * 4, stream.ByteOrder);
                    }
                }

                /// <summary>
                /// Reads unsigned 16-bit values; ReadAT and ReadOW use it too. Length 2 gives a
                /// scalar ushort and length 8 gives a ushort[4].
                /// </summary>
                private void ReadUS()
                {
                    CheckLength();
                    valueCount = (int)(length / 2u);
                    if (valueCount == 1)
                    {
                        ushort single = (ushort)stream.ReadInt16();
                        currentValue = single;
                        return;
                    }
                    currentValue = Array.CreateInstance(typeof(ushort), valueCount);
                    buffer.C = valueCount * 2;
                    stream.Read(buffer.D, 0, buffer.C);
                    ushort[] values = (ushort[])currentValue;
                    for (int i = 0; i < valueCount; i++)
                    {
                        values[i] = (ushort)ByteConverter.ReadInt16(buffer.D, i * 2, stream.ByteOrder);
                    }
                }

                private void ReadUN()
                {
                    if (Length != EAC.VM)
                    {
                        ReadBytes();
                    }
                    valueCount = 1;
                }

                /// <summary>
                /// Unlike the other text readers, this one reads its text unsplit, and with
                /// undefined length it leaves valueCount untouched.
                /// </summary>
                private void ReadUT()
                {
                    if (Length != EAC.VM)
                    {
                        ReadString(false);
                    }
                }

                public TYB Status
                {
                    get { return status; }
                }

                public ImGearDICOMValueRepresentations DictionaryVR
                {
                    get { return dictRecord.ValueRepresentation; }
                }

                public object Value
                {
                    get { return currentValue; }
                }

                public ImGearDICOMValueRepresentations VR
                {
                    get { return vrInfo.Representation; }
                    set { vrInfo.Representation = value; }
                }

                public ImGearDICOMValueRepresentations PreviousVR
                {
                    get { return previousVR; }
                }

                public uint Length
                {
                    get { return length; }
                }

                public ImGearDICOMTagsIDs Tag
                {
                    get { return tag; }
                }

                public ImGearDICOMTagsIDs PreviousTag
                {
                    get { return previousTag; }
                }

                /// <summary>
                /// Rebuilds the combined number from group and element, the same value
                /// ReadTagNumber stores in tag. Group 1 element 2 gives 0x00010002, which is 65538.
                /// </summary>
                public uint TagNumber
                {
                    get { return (uint)group << 16 | element; }
                }

                public ushort Group
                {
                    get { return group; }
                }

                public ushort Element
                {
                    get { return element; }
                }

                /// <summary>
                /// Shared by both constructors. It binds the stream and D, resets the per-element
                /// state and sets status to TYB.B, which every reading loop needs in order to
                /// continue.
                /// </summary>
                internal void Initialize(EndianStream stream, EAC.TZB imageInfo, bool extraOption, bool mergeRepeated)
                {
                    this.stream = stream;
                    this.element = 0;
                    this.group = 0;
                    length = 0u;
                    status = TYB.B;
                    this.imageInfo = imageInfo;
                    depth = 0;
                    valueOffset = 0u;
                    buffer = new ZZB();
                    this.extraOption = extraOption;
                    this.mergeRepeated = mergeRepeated;
                }

                /// <summary>
                /// Clears the per-element fields before a tag read, so a failed read leaves group,
                /// element and length at 0.
                /// </summary>
                public void Reset()
                {
                    element = 0;
                    group = 0;
                    tag = ImGearDICOMTagsIDs.CommandGroupLength;
                    length = 0u;
                }

                /// <summary>
                /// Reads the next group and element, each 16 bits in the stream's byte order. It
                /// then resolves the dictionary record and VR info for the combined tag.
                /// </summary>
                public void ReadTagNumber()
                {
                    Reset();
                    // With fewer than four bytes left, status becomes TYB.A instead, which stops
                    // the loading loops because they run only while the status is TYB.B.
                    if (stream.CheckLength(stream.Position + 4L))
                    {
                        if (EAC.YM)
                        {
                            EAC.LMB(Convert.ToString(stream.Position, 10));
                            EAC.LMB(StringResources.Get(40477));
                        }
                        stream.Read(buffer.D, 0, 4);
                        group = (ushort)ByteConverter.ReadInt16(buffer.D, 0, stream.ByteOrder);
                        element = (ushort)ByteConverter.ReadInt16(buffer.D, 2, stream.ByteOrder);
                        // The group goes in the high 16 bits; group 0x0010 with element 0x0020
                        // gives 0x00100020.
                        tag = (ImGearDICOMTagsIDs)(group << 16 | element);
                        IImGearMetadataDictRecord record = ImGearMetadataDictionary.LookUp(ImGearMetadataFormats.DICOM, (int)tag);
                        if (record is ImGearDICOMMetadataDictRecord)
                        {
                            // A DICOM dictionary hit supplies the VR and its table info for later
                            // value decoding.
                            dictRecord = (ImGearDICOMMetadataDictRecord)record;
                            vrInfo = ValueRepresentationTable.Find(dictRecord.ValueRepresentation);
                        }
                        else
                        {
                            // A tag missing from the dictionary gets a fresh record with VR
                            // Unknown and the default VR info, so later code always has a record
                            // to read.
                            dictRecord = new ImGearDICOMMetadataDictRecord(8, StringResources.Get(214), ImGearDICOMValueRepresentations.Unknown, 1);
                            vrInfo = ValueRepresentationTable.Default;
                        }
                        if (EAC.YM)
                        {
                            EAC.LMB(StringResources.Get(40480));
                            EAC.LMB(Convert.ToString((int)tag, 16));
                            EAC.LMB(StringResources.Get(40477));
                            EAC.LMB(tag.ToString());
                            EAC.LMB(StringResources.Get(40477));
                        }
                    }
                    else
                    {
                        status = TYB.A;
                    }
                }
            }
        }
    }
}
