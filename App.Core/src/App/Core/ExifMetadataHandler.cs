/*
 * Reads and writes EXIF metadata stored as a TIFF-structured block. On read, the block's IFD chain
 * is parsed into ExifTree (first IFD) and ThumbnailTree (second IFD). Pointer tags inside them are
 * replaced by the sub-IFD trees they point to. On write, a copy of ExifTree is split apart again:
 * each sub-IFD becomes an integer pointer leaf whose value is the running size of the IFDs laid
 * out before it, and the trees are written in that order, followed by an optional thumbnail image.
 * IFD offsets are relative to TiffStart, and static helpers find, replace, test for and remove the
 * TIFF packet inside TIF, JPG and FPXR metadata containers.
 */
using TiffCodecs;
using System;
using App.Metadata;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Core
{
    internal partial class ExifMetadataHandler
    {
        /// <summary>
        /// After reading, ExifTree holds the first IFD with its sub-IFDs nested as child trees, and
        /// ThumbnailTree holds the second IFD if there is one.
        /// </summary>
        public ImGearMetadataTree ExifTree, ThumbnailTree;
        /// <summary>
        /// When set, this page is written after the metadata, and it makes the root IFD be written
        /// with a nonzero image data size.
        /// </summary>
        public ImGearRasterPage ThumbnailPage;
        public ImGearCompressions ThumbnailCompression;
        /// <summary>
        /// TiffStart is the absolute stream position that all IFD offsets are measured from.
        /// MakerNoteOffset keeps the first nonzero MakerNote entry value seen by ReadIfdAt and is
        /// passed to MakerNoteParser.
        /// </summary>
        private int TiffStart, MakerNoteOffset;

        /// <summary>
        /// Sets the base position up front, but ReadIfds and WriteMetadata both overwrite it with
        /// the current stream position.
        /// </summary>
        public ExifMetadataHandler(int ExifOffset)
        {
            TiffStart = ExifOffset;
        }

        public ExifMetadataHandler() { }

        /// <summary>
        /// Expects ExifTree to be read already. Each stage has its own try, so an IOException in
        /// one sub-IFD becomes a warning and the other stages still run. InterOp is looked up
        /// inside the EXIF sub-IFD returned by the first call, while GPS is looked up in the root
        /// IFD.
        /// </summary>
        public void ReadSubTrees(EndianStream h)
        {
            ImGearMetadataTree IFDNext = null;
            try
            {
                IFDNext = this.ReadChildTree(h, ExifTree, 34665, ImGearMetadataFormats.EXIF);
            }
            catch (IOException) { ImGearWarning.Warning(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Can't read EXIF metadata."); }

            // Skipped when the root has no EXIF pointer or reading it failed, because the InterOp
            // pointer can only be found under EXIF.
            if (IFDNext != null)
            {
                try
                {
                    this.ReadChildTree(h, IFDNext, 40965, ImGearMetadataFormats.ImGearEXIF_InterOp);
                }
                catch (IOException) { ImGearWarning.Warning(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Can't read EXIF Interoperability metadata."); }
            }
            try
            {
                this.ReadChildTree(h, ExifTree, 34853, ImGearMetadataFormats.ImGearEXIF_GPS);
            }
            catch (IOException) { ImGearWarning.Warning(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Can't read EXIF GPS metadata."); }
        }

        /// <summary>
        /// The stream must be positioned at the start of the TIFF header, because that position
        /// becomes TiffStart.
        /// </summary>
        public void ReadIfds(EndianStream h)
        {
            TiffStart = (int)h.Position;
            TiffCodec.TiffFileReader ifdDir = new TiffCodec.TiffFileReader(TiffStart);
            ifdDir.Read(h, false);
            // With zero pages neither tree is assigned, and ReadSubTrees is not called.
            if (ifdDir.PageCount > 0)
            {
                ExifTree = this.ReadIfdAt(h, ifdDir.GetPageOffset(0), ImGearMetadataFormats.TIF);
                ReadSubTrees(h);
            }
            // Only the second IFD in the chain is kept, as the thumbnail directory; any further
            // IFDs are ignored.
            if (ifdDir.PageCount > 1)
            {
                ThumbnailTree = this.ReadIfdAt(h, ifdDir.GetPageOffset(1), ImGearMetadataFormats.TIF);
            }
        }

        /// <summary>
        /// The stream must be positioned where the block starts. The write order is header, root,
        /// EXIF, InterOp, GPS, then thumbnail, and it must match the order in which ExtractSubTrees
        /// adds up IFD sizes, otherwise the stored pointers would not match where the IFDs land.
        /// </summary>
        public void WriteMetadata(EndianStream h)
        {
            TiffStart = (int)h.Position;
            TiffCodec.TiffFileReader ifdDir = new TiffCodec.TiffFileReader(TiffStart);
            ifdDir.Write(h);

            // Number of bytes written since TiffStart, which is where the first IFD will begin.
            int currentdataoffset = (int)(h.Position - TiffStart);
            // Steps back over the last four bytes the header wrote and overwrites them with that
            // offset, so that pointer targets the IFD written next.
            h.Seek(-4, IGSeekOrigin.CURRENT);
            h.WriteInt32(currentdataoffset); // set next IFD. this IFD only

            // The running offset starts at the first IFD's position, so every pointer
            // ExtractSubTrees computes is already relative to TiffStart. For example, a header
            // ending 8 bytes after TiffStart and a 100-byte root IFD put the EXIF pointer at 108.
            int ExifOffset = currentdataoffset;
            int ImageDataSize = 0;

            if (this.ExifTree != null)
            {
                // These locals shadow the ExifTree field. From here on, ExifTree means the EXIF
                // sub-IFD split off the copy.
                ImGearMetadataTree ExifTree = null;
                ImGearMetadataTree EXIFIFDTree = null;
                ImGearMetadataTree GPSIFDTree = null;
                // CloneTree builds new tree nodes, so removing subtrees from this copy leaves the
                // nested structure of the stored ExifTree as it was.
                ImGearMetadataTree exifPtr = ExifMetadataHandler.CloneTree(this.ExifTree, ImGearMetadataFormats.EXIF, (int)ImGearMetadataFormats.TIF);
                ExifMetadataHandler.ExtractSubTrees(exifPtr, ref ExifOffset, ref ExifTree, ref EXIFIFDTree, ref GPSIFDTree);

                // After ExtractSubTrees, ExifOffset is the offset just past the last laid-out IFD.
                // It is passed only for the root IFD and only when a thumbnail follows.
                ImageDataSize = (this.ThumbnailPage != null) ? ExifOffset : 0;

                ExifMetadataHandler.WriteTreeData(exifPtr, h, TiffStart, ImageDataSize);
                // InterOp is written only inside this branch, because its pointer leaf lives in
                // the EXIF IFD.
                if (ExifTree != null)
                {
                    ExifMetadataHandler.WriteTreeData(ExifTree, h, TiffStart, 0);
                    if (EXIFIFDTree != null)
                    {
                        ExifMetadataHandler.WriteTreeData(EXIFIFDTree, h, TiffStart, 0);
                    }
                }

                if (GPSIFDTree != null)
                {
                    ExifMetadataHandler.WriteTreeData(GPSIFDTree, h, TiffStart, 0);
                }
            }

            // The page is written with the registered TIF codec, using its default options,
            // ThumbnailCompression and the same TiffStart base.
            if (this.ThumbnailPage != null)
            {
                TiffCodec thumbnailFilter = (TiffCodec)ImGearFileFormats.Filters.Get(ImGearFormats.TIF);
                Codecs.FormatOptions thumbnailOptions = ((Codecs.ImageFormatBase)thumbnailFilter).GetOptions();

                thumbnailFilter.WritePageImage(this.ThumbnailPage, h, 0, 0, ThumbnailCompression, thumbnailOptions, TiffStart, false, ImGearSaveOptions.Default);
            }
        }

        /// <summary>
        /// Adds up tree sizes in the order root, EXIF, InterOp, GPS, and writes each sub-IFD's
        /// start, shifted by exifFromTiffStart, into the matching pointer leaf. It does not split
        /// trees itself, so callers pass trees that are already separated. The return value counts
        /// from zero. Example: sizes 100, 200, 50 and 40 with base 8 give pointers 108, 308 and 358
        /// and a return of 390.
        /// </summary>
        public static int ComputeLayoutSize(ImGearMetadataTree exifPtr, ImGearMetadataTree ExifTree, ImGearMetadataTree EXIFIFDTree, ImGearMetadataTree GPSIFDTree, int exifFromTiffStart)
        {
            int ExifOffset = 0;

            if (exifPtr != null)
            {
                ExifOffset = TiffCodec.TiffIfd.CalculateSize(exifPtr);
                if (ExifTree != null)
                {
                    // Set IFD pointers to point the location they will be saved
                    ExifMetadataHandler.SetLeafOffset(exifPtr, 34665, exifFromTiffStart + ExifOffset);
                    ExifOffset += TiffCodec.TiffIfd.CalculateSize(ExifTree);

                    if (EXIFIFDTree != null)
                    {
                        ExifMetadataHandler.SetLeafOffset(ExifTree, 40965, exifFromTiffStart + ExifOffset);
                        ExifOffset += TiffCodec.TiffIfd.CalculateSize(EXIFIFDTree);
                    }
                }
                if (GPSIFDTree != null)
                {
                    ExifMetadataHandler.SetLeafOffset(exifPtr, 34853, exifFromTiffStart + ExifOffset);
                    ExifOffset += TiffCodec.TiffIfd.CalculateSize(GPSIFDTree);
                }
            }

            return ExifOffset;
        }

        /// <summary>
        /// Only an existing leaf whose Data is already an int is overwritten; a missing tag, a
        /// subtree or any other data type is left alone.
        /// </summary>
        private static void SetLeafOffset(ImGearMetadataTree exifPtr, int propId, int offset)
        {
            if (exifPtr != null)
            {
                ImGearMetadataNode _entry = exifPtr.Children.LookUp(propId);
                if (_entry != null && _entry is ImGearMetadataLeaf)
                {
                    ImGearMetadataLeaf entry = (ImGearMetadataLeaf)_entry;
                    if (entry.Data is int)
                        entry.Data = offset;
                }
            }
        }

        /// <summary>
        /// Changes exifPtr in place: the EXIF and GPS subtrees are swapped for zero-valued INT32
        /// pointer leaves, then any other nested trees are dropped, so size calculations count only
        /// each directory's own entries. ExifOffset grows by each IFD's size, and each pointer gets
        /// the running value before the next size is added. Sub-IFDs that are not found come back
        /// as null.
        /// </summary>
        public static void ExtractSubTrees(ImGearMetadataTree exifPtr, ref int ExifOffset, ref ImGearMetadataTree ExifTree, ref ImGearMetadataTree EXIFIFDTree, ref ImGearMetadataTree GPSIFDTree)
        {
            int startOffset = 0;

            // Subtrees are found by a tag equal to their format value, matching how CloneTree and
            // CreateExifHeader tag the trees they build.
            ExifTree = ExifMetadataHandler.ReplaceSubTreeWithLeaf(exifPtr, (int)ImGearMetadataFormats.EXIF, ImGearMetadataFormats.TIF, 34665);
            GPSIFDTree = ExifMetadataHandler.ReplaceSubTreeWithLeaf(exifPtr, (int)ImGearMetadataFormats.ImGearEXIF_GPS, ImGearMetadataFormats.TIF, 34853);

            // Must come after the two replacements; run earlier, it would discard the EXIF and GPS
            // subtrees before they could be extracted.
            ExifMetadataHandler.RemoveSubTrees(exifPtr);
            startOffset = TiffCodec.TiffIfd.CalculateSize(exifPtr);
            ExifOffset += startOffset;

            if (ExifTree != null)
            {
                ExifMetadataHandler.SetIntLeafValue(exifPtr, 34665, ExifOffset);
                // The InterOp pointer leaf is created inside the EXIF IFD with EXIF format.
                EXIFIFDTree = ExifMetadataHandler.ReplaceSubTreeWithLeaf(ExifTree, (int)ImGearMetadataFormats.ImGearEXIF_InterOp, ImGearMetadataFormats.EXIF, 40965);
                ExifMetadataHandler.RemoveSubTrees(ExifTree);
                startOffset = TiffCodec.TiffIfd.CalculateSize(ExifTree);
                ExifOffset += startOffset;

                if (EXIFIFDTree != null)
                {
                    ExifMetadataHandler.SetIntLeafValue(ExifTree, 40965, ExifOffset);
                    ExifMetadataHandler.RemoveSubTrees(EXIFIFDTree);
                    startOffset = TiffCodec.TiffIfd.CalculateSize(EXIFIFDTree);
                    ExifOffset += startOffset;
                }
            }

            // GPS is laid out last, so its pointer is set only after the EXIF and InterOp sizes
            // have been added.
            if (GPSIFDTree != null)
            {
                ExifMetadataHandler.SetIntLeafValue(exifPtr, 34853, ExifOffset);
                ExifMetadataHandler.RemoveSubTrees(GPSIFDTree);
                startOffset = TiffCodec.TiffIfd.CalculateSize(GPSIFDTree);
                ExifOffset += startOffset;
            }
        }

        /// <summary>
        /// Returns null when ReadIfds found no second IFD. Otherwise the decoder reads from a clone
        /// of the tree, using the same TiffStart base the trees were read with.
        /// </summary>
        public Codecs.BasicFormatInfo ReadThumbnailSource(EndianStream h)
        {
            if (ThumbnailTree == null)
                return null;
            ThumbnailDecoder decoder = new ThumbnailDecoder();
            decoder.Read(h, (ImGearMetadataTree)ThumbnailTree.Clone(), TiffStart);
            return decoder;
        }

        public static ImGearRasterPage CreateThumbnail(ThumbnailDecoder thumbnailDecoder)
        {
            return thumbnailDecoder.CreateThumbnailPage();
        }

        /// <summary>
        /// Works as a pair with CreateThumbnail: that method builds the page from the decoder, and
        /// this one decodes the pixels from h into it.
        /// </summary>
        public static void DecodeThumbnail(ImGearRasterPage thumnailPage, EndianStream h, ThumbnailDecoder thumbnailDecoder)
        {
            thumbnailDecoder.DecodeThumbnailPixels(thumnailPage, h);
        }

        /// <summary>
        /// Only a MakerNote leaf holding an array is replaced. The parser gets the raw data plus
        /// MakerNoteOffset and TiffStart, and the tree it builds takes the leaf's place among the
        /// children.
        /// </summary>
        private void ReplaceMakerNote(EndianStream h, ImGearMetadataTree exifTree, ImGearMetadataFormats destFormat)
        {
            ImGearMetadataLeaf entry = (ImGearMetadataLeaf)exifTree.Children.LookUp(ImGearEXIFTagIDs.MakerNote);
            if (entry != null && entry.Data is Array)
            {
                MakerNoteParser mknote = new MakerNoteParser(entry.Data, h, MakerNoteOffset, TiffStart);
                exifTree.Children.Remove(entry);
                exifTree.Children.Add(mknote.MakerNoteTree);
            }
        }

        /// <summary>
        /// Returns null and leaves dir unchanged when the tag is absent, its offset is zero or the
        /// IFD cannot be read. The casts expect the node under tagId to be a leaf holding an int.
        /// </summary>
        private ImGearMetadataTree ReadChildTree(EndianStream h, ImGearMetadataTree dir, int tagId, ImGearMetadataFormats destFormat)
        {
            ImGearMetadataTree EXIFsubIFD = null;
            ImGearMetadataLeaf entry = (ImGearMetadataLeaf)dir.Children.LookUp(tagId);

            if (entry != null)
            {
                int subDirOffset = (int)entry.Data;
                if (subDirOffset != 0)
                {
                    EXIFsubIFD = this.ReadIfdAt(h, subDirOffset, destFormat);
                    if (EXIFsubIFD != null)
                    {
                        this.ReplaceMakerNote(h, EXIFsubIFD, destFormat);
                        dir.Children.Remove(entry);
                        dir.Children.Add(EXIFsubIFD);
                    }
                }
            }

            return EXIFsubIFD;
        }

        /// <summary>
        /// memberOffset is relative to TiffStart. Null is returned if Seek does not land on the
        /// requested absolute position.
        /// </summary>
        private ImGearMetadataTree ReadIfdAt(EndianStream h, int memberOffset, ImGearMetadataFormats destFormat)
        {
            ImGearMetadataTree tree = null;

            int memberAddress = memberOffset + TiffStart;
            if (h.Seek(memberAddress, IGSeekOrigin.BEGIN) == memberAddress)
            {
                TiffCodec.TiffIfd memberDir = new TiffCodec.TiffIfd(TiffStart, destFormat);
                memberDir.Read(h);
                // The MakerNote entry value is recorded only while MakerNoteOffset is still zero,
                // so the first nonzero value found is kept for later IFDs.
                if (this.MakerNoteOffset == 0)
                {
                    TiffCodec.TiffIFDEntry mknEntry = memberDir.LookUpEntry((int)ImGearEXIFTagIDs.MakerNote);
                    this.MakerNoteOffset = mknEntry.Value;
                }

                tree = memberDir.ReadData(h);
            }

            return tree;
        }

        /// <summary>
        /// Removes every direct child subtree and keeps the leaves.
        /// </summary>
        private static void RemoveSubTrees(ImGearMetadataTree tree)
        {
            if (tree == null)
                return;

            ImGearMetadataNode node;

            for (int i = 0; i < tree.Children.Count; i++)
            {
                node = tree.Children[i];
                if (node is ImGearMetadataTree)
                {
                    tree.Children.Remove(node);
                    // Steps the index back after a removal so the element that shifted into slot i
                    // is checked. For example, with children [leaf, tree, tree], removing at i=1
                    // moves the second tree into slot 1, and it is visited next.
                    i--;
                }
            }
        }

        /// <summary>
        /// Forwards imageDataSize unchanged; WriteMetadata passes nonzero only for the root IFD.
        /// </summary>
        private static void WriteTreeData(ImGearMetadataTree tree, EndianStream h, int offset, int imageDataSize)
        {
            TiffCodec.TiffIfd.WriteData(tree, h, offset, imageDataSize);
        }

        private static void SetIntLeafValue(ImGearMetadataTree tree, int tagId, int newOffset)
        {
            ImGearMetadataLeaf entry = (ImGearMetadataLeaf)tree.Children.LookUp(tagId);
            if (entry != null && entry.Data is int)
                entry.Data = newOffset;
        }

        /// <summary>
        /// Finds the child tree tagged destFormat and puts a new INT32 leaf with tagId and value 0
        /// in its slot at the same index. Returns the removed tree, or null if no such tree is
        /// present.
        /// </summary>
        private static ImGearMetadataTree ReplaceSubTreeWithLeaf(ImGearMetadataTree tree, int destFormat, ImGearMetadataFormats subFormat, int tagId)
        {
            if (tree == null)
                return null;

            ImGearMetadataTree result = null;

            ImGearMetadataNode node = tree.Children.LookUp(destFormat);
            if (node != null && node is ImGearMetadataTree)
            {
                result = (ImGearMetadataTree)node;
                int nodePosition = tree.Children.IndexOf(result);

                ImGearMetadataLeaf offsetNode = new ImGearMetadataLeaf(subFormat, tagId, 0, ImGearNativeDataTypes.INT32, false);
                tree.Children[nodePosition] = offsetNode;
            }

            return result;
        }

        /// <summary>
        /// Builds a TIF root holding one EXIF subtree with the default version entries.
        /// </summary>
        public static ImGearMetadataTree CreateExifRoot()
        {
            ImGearMetadataTree exifIFDPointerEntry = new ImGearMetadataTree(ImGearMetadataFormats.TIF, (int)ImGearMetadataFormats.TIF);
            ImGearMetadataTree exifPtr = ExifMetadataHandler.CreateExifHeader();

            exifIFDPointerEntry.Children.Add(exifPtr);

            return exifIFDPointerEntry;
        }

        public static ImGearMetadataTree CreateExifHeader()
        {
            ImGearMetadataTree exifPtr = new ImGearMetadataTree(ImGearMetadataFormats.EXIF, (int)ImGearMetadataFormats.EXIF);

            // The version is stored as the four ASCII bytes "0220" in a raw data leaf.
            byte[] exifVer = new byte[4] { (byte)'0', (byte)'2', (byte)'2', (byte)'0' };
            exifPtr.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.EXIF, (int)ImGearEXIFTagIDs.ExifVersion, exifVer, ImGearNativeDataTypes.RAW_DATA, true));

            byte[] flashPixVer = new byte[4] { (byte)'0', (byte)'1', (byte)'0', (byte)'0' };
            exifPtr.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.EXIF, (int)ImGearEXIFTagIDs.FlashpixVersion, flashPixVer, ImGearNativeDataTypes.RAW_DATA, true));

            return exifPtr;
        }

        /// <summary>
        /// Builds a new TIF tree with clones of those of the seven listed tags that are present,
        /// plus the EXIF and GPS pointer subtrees. All other tags are left out.
        /// </summary>
        public static ImGearMetadataTree CopyTiffAndExifTags(ImGearMetadataTree metadataEntries)
        {
            ImGearMetadataTree tiffTree = new ImGearMetadataTree(ImGearMetadataFormats.TIF, (int)ImGearMetadataFormats.TIF);
            ImGearTIFTagIDs[] copiableTags = new ImGearTIFTagIDs[] {
            ImGearTIFTagIDs.DATE_TIME,
            ImGearTIFTagIDs.DESCRIPTION,
            ImGearTIFTagIDs.MAKE,
            ImGearTIFTagIDs.MODEL,
            ImGearTIFTagIDs.SOFTWARE,
            ImGearTIFTagIDs.ARTIST,
            ImGearTIFTagIDs.COPYRIGHT
        };

            ImGearMetadataLeaf node;

            foreach (ImGearTIFTagIDs tag in copiableTags)
            {
                node = (ImGearMetadataLeaf)metadataEntries.Children.LookUp(tag);
                if (node != null)
                {
                    tiffTree.Children.AddOrdered(node.Clone());
                }
            }

            ImGearMetadataTree entryPtr = null;

            // After reading, pointer tags hold nested subtrees rather than leaves, so the node is
            // cast to a tree.
            entryPtr = (ImGearMetadataTree)metadataEntries.Children.LookUp(ImGearEXIFTagIDs.EXIFIFDPointer);
            if (entryPtr != null)
            {
                tiffTree.Children.AddOrdered(entryPtr.Clone());
            }

            entryPtr = (ImGearMetadataTree)metadataEntries.Children.LookUp(ImGearTIFTagIDs.GPSINFOIFDPOINTER);
            if (entryPtr != null)
            {
                tiffTree.Children.AddOrdered(entryPtr.Clone());
            }

            return tiffTree;
        }

        /// <summary>
        /// Recursive copy: only the root takes the given format and tag, nested trees keep their
        /// own, and leaves are copied through Clone.
        /// </summary>
        public static ImGearMetadataTree CloneTree(ImGearMetadataTree tree, ImGearMetadataFormats format, int tag)
        {
            if (tree == null)
                return null;

            ImGearMetadataTree treeClone;

            treeClone = new ImGearMetadataTree(format, tag);

            for (int i = 0; i < tree.Children.Count; i++)
            {
                ImGearMetadataNode child = tree.Children[i];
                if (child is ImGearMetadataLeaf)
                {
                    treeClone.Children.Add(child.Clone());
                }
                else
                {
                    treeClone.Children.Add(ExifMetadataHandler.CloneTree((ImGearMetadataTree)child, child.Format, child.Tag));
                }
            }

            return treeClone;
        }

        /// <summary>
        /// For JPG, looks inside the node returned by JpegFormat.a for a child tagged with the TIF
        /// format value. Any other container format returns null.
        /// </summary>
        internal static ImGearMetadataTree GetExifTree(ImGearMetadataHead Metadata)
        {
            ImGearMetadataTree mt = null;
            // Metadata.Child is dereferenced without a null check, so callers must make sure it is
            // set.
            if (Metadata.Child.Format == ImGearMetadataFormats.TIF)
            {
                // simply got the packet
                mt = (Metadata.Child as ImGearMetadataTree);
            }
            else if (Metadata.Child.Format == ImGearMetadataFormats.JPG)
            {
                // if adding or updating EXIF packet under App1 marker - it's there
                ImGearMetadataTree APP1Packet = JpegFormat.a(Metadata.Child as ImGearMetadataTree);
                if (APP1Packet != null)
                    mt = APP1Packet.Children.LookUp((ImGearTIFTagIDs)ImGearMetadataFormats.TIF) as ImGearMetadataTree;
            }
            else if (Metadata.Child.Format == ImGearMetadataFormats.ImGearEXIF_FPXR)
            {
                // A one-element path, so FindNode is asked for a node tagged with the TIF format
                // value.
                Enum[] DDat = new Enum[] { (ImGearTIFTagIDs)ImGearMetadataFormats.TIF };
                mt = (Metadata.FindNode(DDat) as ImGearMetadataTree);
            }
            return mt;
        }

        /// <summary>
        /// A null TIFFPacket removes the packet for JPG and FPXR and sets the child to null for
        /// TIF. The cast to DataHolder runs before the switch, so the child must be a tree.
        /// </summary>
        internal static void SetExifTree(ImGearMetadataHead Metadata, ImGearMetadataTree TIFFPacket)
        {
            if (Metadata.Child == null)
                ImGearException.ThrowError(ImGearErrorCodes.WRONG_METADATA_FORMAT, "This page does not have metadata.");

            ImGearMetadataTree DataHolder = (ImGearMetadataTree)Metadata.Child;
            switch (Metadata.Child.Format)
            {
                case ImGearMetadataFormats.TIF:
                    Metadata.Child = TIFFPacket;
                    break;
                case ImGearMetadataFormats.JPG:
                    ImGearMetadataTree APP1Packet = JpegFormat.a(DataHolder);
                    if (APP1Packet != null)
                        DataHolder.Children.Remove(APP1Packet);

                    if (TIFFPacket != null)
                    {
                        // The new segment uses the JPEG APP1 marker tag and holds a header leaf
                        // with "Exif" and two zero characters, followed by the packet.
                        ImGearMetadataTree TIFFSegment = new ImGearMetadataTree(ImGearMetadataFormats.JPG, 0xFFE1);
                        DataHolder.Children.AddOrdered(TIFFSegment);
                        ImGearMetadataLeaf TIFFHeader = new ImGearMetadataLeaf(ImGearMetadataFormats.JPG, 380, "Exif" + (char)0 + (char)0, ImGearNativeDataTypes.UINT8, true);
                        TIFFSegment.Children.Add(TIFFHeader);
                        TIFFSegment.Children.Add(TIFFPacket);
                    }
                    break;
                case ImGearMetadataFormats.ImGearEXIF_FPXR:
                    // Any existing TIF child is removed first, so adding the new packet does not
                    // leave two of them.
                    DataHolder.Children.Remove((int)ImGearMetadataFormats.TIF);
                    if (TIFFPacket != null)
                    {
                        DataHolder.Children.Add(TIFFPacket);
                    }
                    break;
            }
        }

        /// <summary>
        /// For TIF and FPXR, the test is whether an EXIF or GPS pointer node exists. For other
        /// containers, JPG included, any TIFF packet that GetExifTree finds counts, without its
        /// contents being checked.
        /// </summary>
        internal static bool HasExifTags(ImGearMetadataHead Metadata)
        {
            if (Metadata.Child == null)
                return false;

            ImGearMetadataTree OuterTree = (Metadata.Child as ImGearMetadataTree);
            if (OuterTree.Format == ImGearMetadataFormats.TIF)
                // TIFF tree in outer tree - return true if there are EXIF or GPS trees
                return ((OuterTree.Children.LookUp(ImGearEXIFTagIDs.EXIFIFDPointer) != null)
                    || (OuterTree.Children.LookUp(ImGearTIFTagIDs.GPSINFOIFDPOINTER) != null));
            else if (OuterTree.Format == ImGearMetadataFormats.ImGearEXIF_FPXR)
            {
                // TIFF tree in outer tree - return true if there are EXIF or GPS trees
                ImGearMetadataTree InnerTree = OuterTree.Children.LookUp(ImGearMetadataFormats.TIF) as ImGearMetadataTree;
                if (InnerTree != null)
                {
                    return ((InnerTree.Children.LookUp(ImGearEXIFTagIDs.EXIFIFDPointer) != null)
                        || (InnerTree.Children.LookUp(ImGearTIFTagIDs.GPSINFOIFDPOINTER) != null));
                }
            }
            else
            {
                ImGearMetadataTree TiffTree = ExifMetadataHandler.GetExifTree(Metadata);
                return (TiffTree != null);
            }

            return false;
        }

        /// <summary>
        /// A TIF root counts as having a tree even if it holds no EXIF entries.
        /// </summary>
        internal static bool HasExifTree(ImGearMetadataHead Metadata)
        {
            if (Metadata.Child == null)
                return false;

            ImGearMetadataTree NodeTree = (Metadata.Child as ImGearMetadataTree);
            if (NodeTree.Format == ImGearMetadataFormats.TIF)
                return true;
            else if (NodeTree.Format == ImGearMetadataFormats.ImGearEXIF_FPXR)
            {
                ImGearMetadataTree TiffTree = NodeTree.Children.LookUp(ImGearMetadataFormats.TIF) as ImGearMetadataTree;
                return (TiffTree != null);
            }
            else
            {
                ImGearMetadataTree tmpTIFreeTree = ExifMetadataHandler.GetExifTree(Metadata);
                return (tmpTIFreeTree != null);
            }
        }

        /// <summary>
        /// Containers other than TIF and JPG, FPXR included, are left untouched.
        /// </summary>
        internal static void RemoveExifTags(ImGearMetadataHead Metadata)
        {
            if (Metadata.Child == null)
                return;

            ImGearMetadataTree ParentMetadataTree = (Metadata.Child as ImGearMetadataTree);

            if (ParentMetadataTree.Format == ImGearMetadataFormats.TIF)
            {
                // Removes the children carrying the EXIF and GPS format tags, which are the same
                // tags ExtractSubTrees looks up.
                ParentMetadataTree.Children.Remove((int)ImGearMetadataFormats.EXIF);
                ParentMetadataTree.Children.Remove((int)ImGearMetadataFormats.ImGearEXIF_GPS);
            }
            else if (ParentMetadataTree.Format == ImGearMetadataFormats.JPG)
            {
                // Walks backwards so a removal does not shift entries that have not been visited
                // yet.
                for (int i = ParentMetadataTree.Children.Count - 1; i >= 0; i--)
                {
                    ImGearMetadataNode entry = ParentMetadataTree.Children[i];
                    if (entry.Tag == 0xffe1)
                    {
                        // assert that it is our node
                        if (entry is ImGearMetadataTree)
                        {
                            ImGearMetadataTree EXIFPacket = (entry as ImGearMetadataTree);
                            // Only APP1 segments that contain a TIF child are removed; other
                            // segments with that marker stay.
                            if (EXIFPacket.Children.LookUp(ImGearMetadataFormats.TIF) != null)
                                ParentMetadataTree.Children.Remove(EXIFPacket);
                        }
                    }
                }
            }
        }
    }
}
