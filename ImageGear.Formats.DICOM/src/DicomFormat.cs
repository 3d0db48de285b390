// Written from its callers (BAC.cs, PAC.cs and ImGearDICOM.cs): the DICOM raster format, whose own
// body is not in the files. The data set itself is read by BAC; this class finds the file, hands
// the stream to BAC and turns the image attributes of the data set into a page. The fixed values
// it uses (the 128-byte preamble, the "DICM" marker, the undefined length, the image tags) are those
// of the public DICOM standard.
using System;
using System.Diagnostics;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.DICOM;

namespace A
{
    internal partial class EAC
    {
        /// <summary>
        /// The length that marks a value of undefined length (0xFFFFFFFF).
        /// </summary>
        internal const uint VM = 0xFFFFFFFFu;

        /// <summary>
        /// Turns on the reader's trace (KMB, LMB). Off unless other code sets it.
        /// </summary>
        internal static bool YM;

        private const int PreambleLength = 128;
        private const int SamplesPerPixelTag = 0x00280002;

        internal EAC()
        {
            this.formatId = ImGearFormats.DICOM;
        }

        /// <summary>
        /// Writes a trace line made of the given parts.
        /// </summary>
        internal static void KMB(params string[] parts)
        {
            Trace.WriteLine(string.Join(" ", parts));
        }

        /// <summary>
        /// Writes one trace part without ending the line.
        /// </summary>
        internal static void LMB(string part)
        {
            Trace.Write(part);
        }

        /// <summary>
        /// Decides whether the stream holds a DICOM data set and records how it is encoded. A file
        /// with the 128-byte preamble and "DICM" is PART_10; otherwise the first elements are probed
        /// as a bare data set, explicit VR first and then implicit. The stream position is not
        /// restored here; the callers do that.
        /// </summary>
        internal static bool QMB(EndianStream stream, SZB syntax, LZB.KZB options)
        {
            if (stream.CheckLength(PreambleLength + 4))
            {
                stream.Seek(PreambleLength, IGSeekOrigin.BEGIN);
                byte[] marker = stream.ReadBytes(4);
                if (marker[0] == (byte)'D' && marker[1] == (byte)'I' && marker[2] == (byte)'C' && marker[3] == (byte)'M')
                {
                    syntax.D = ImGearDICOMTransferSyntaxes.PART_10;
                    return true;
                }
            }
            stream.Seek(0L, IGSeekOrigin.BEGIN);
            stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
            BAC probe = new BAC(stream);
            bool explicitVR = probe.BuildPixelDataTree(true, 3, false);
            bool found = explicitVR;
            if (!found)
            {
                stream.Seek(0L, IGSeekOrigin.BEGIN);
                found = probe.BuildPixelDataTree(false, 3, false);
            }
            if (found)
            {
                syntax.D = ImGearDICOMTransferSyntaxes.DEFAULT;
                syntax.C = explicitVR ? ImGearDICOMTransferSyntaxes.EXPLICIT_VR_LE : ImGearDICOMTransferSyntaxes.IMPLICIT_VR_LE;
                syntax.J = explicitVR;
                syntax.I = IGByteOrder.LITTLE_ENDIAN;
            }
            return found;
        }

        public override bool CanBeDetected(EndianStream stream)
        {
            return QMB(stream, new SZB(), null);
        }

        public override FormatOptions GetOptions()
        {
            return new LZB.KZB();
        }

        public override int GetPageCount(EndianStream stream, FormatOptions frmtOptions)
        {
            DicomHeader header = (DicomHeader)DecodeHeader(stream, 0, false, frmtOptions);
            return header.M > 1 ? (int)header.M : 1;
        }

        /// <summary>
        /// Reads the whole data set and takes the image attributes of its top level.
        /// </summary>
        public override FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, FormatOptions frmtOptions)
        {
            LZB.KZB options = frmtOptions as LZB.KZB;
            if (options == null)
            {
                options = new LZB.KZB();
            }
            BAC reader = new BAC(stream);
            reader.LoadDataset(options);
            if (reader.A == null)
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANT_DETECT_FORMAT, "DICOM: the stream holds no data set.");
            }
            DicomHeader header = reader.E;
            header.Syntax = reader.C;
            ImGearMetadataTree dataSet = reader.A.Children.LookUp((int)ImGearDICOMTagsIDs.DataSet) as ImGearMetadataTree;
            if (dataSet != null)
            {
                header.Rows = LeafNumber(dataSet, (int)ImGearDICOMTagsIDs.Rows);
                header.Columns = LeafNumber(dataSet, (int)ImGearDICOMTagsIDs.Columns);
                header.BitsAllocated = LeafNumber(dataSet, (int)ImGearDICOMTagsIDs.BitsAllocated);
                header.SamplesPerPixel = LeafNumber(dataSet, SamplesPerPixelTag);
            }
            if (header.SamplesPerPixel < 1)
            {
                header.SamplesPerPixel = 1;
            }
            header.Metadata = reader.A;
            return header;
        }

        private static int LeafNumber(ImGearMetadataTree tree, int tag)
        {
            ImGearMetadataLeaf leaf = tree.Children.LookUp(tag) as ImGearMetadataLeaf;
            if (leaf == null || leaf.Data == null)
            {
                return 0;
            }
            if (leaf.Data is Array)
            {
                Array values = (Array)leaf.Data;
                return values.Length > 0 ? Convert.ToInt32(values.GetValue(0)) : 0;
            }
            return Convert.ToInt32(leaf.Data);
        }

        public override ImGearRasterPage CreatePage(FormatInfoBase header)
        {
            DicomHeader info = (DicomHeader)header;
            if (info.Rows < 1 || info.Columns < 1 || info.BitsAllocated < 1 || info.K == 0)
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS, "DICOM: the data set holds no image.");
            }
            ImGearColorSpaceIDs colorSpace = info.SamplesPerPixel == 3 ? ImGearColorSpaceIDs.RGB : ImGearColorSpaceIDs.I;
            int[] depths = new int[info.SamplesPerPixel];
            for (int i = 0; i < depths.Length; i++)
            {
                depths[i] = info.BitsAllocated;
            }
            ImGearRasterPage page = new ImGearRasterPage(info.Columns, info.Rows, new ImGearColorSpace(colorSpace), depths, true);
            page.Metadata.Child = info.Metadata;
            return page;
        }

        /// <summary>
        /// Reads the first frame of uncompressed (native) pixel data, row by row, from the pixel
        /// data offset that the data-set reader recorded. Encapsulated (compressed) pixel data is
        /// not held by any part.
        /// </summary>
        public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
        {
            DicomHeader info = (DicomHeader)header;
            if (info.K == VM || TransferSyntaxInfoTable.Find(info.Syntax.C).Compression != ImGearCompressions.NONE)
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS, "DICOM: encapsulated pixel data cannot be read.");
            }
            int channels = info.SamplesPerPixel;
            int bytesPerSample = (info.BitsAllocated + 7) / 8;
            int rowBytes = info.Columns * channels * bytesPerSample;
            stream.Seek(info.J, IGSeekOrigin.BEGIN);
            stream.ByteOrder = info.Syntax.I;
            for (int row = 0; row < info.Rows; row++)
            {
                ImGearPixelArray pixels = new ImGearPixelArray(info.Columns, channels, info.BitsAllocated);
                if (bytesPerSample == 1)
                {
                    stream.Read((byte[])pixels.Data, 0, rowBytes);
                }
                else
                {
                    short[] values = (short[])pixels.Data;
                    for (int i = 0; i < values.Length; i++)
                    {
                        values[i] = stream.ReadInt16();
                    }
                }
                page.DIB.UpdateRowFrom(0, row, pixels);
            }
        }

        public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions)
        {
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT, "DICOM: the writer is not in the files.");
        }

        public override ConversionResult PrepareSavingParams(ImGearRasterPage page, FormatOptions options, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            return null;
        }

        /// <summary>
        /// What the reader found: the pixel data offset (J) and length (K), the number of frames
        /// (M), and the image attributes of the data set.
        /// </summary>
        internal class DicomHeader : FormatInfoBase
        {
            public uint J;
            public uint K;
            public long M;
            public int Rows;
            public int Columns;
            public int BitsAllocated;
            public int SamplesPerPixel;
            public SZB Syntax;

            public override ImGearCompressions CommonCompression
            {
                get { return Syntax == null ? ImGearCompressions.NONE : TransferSyntaxInfoTable.Find(Syntax.C).Compression; }
            }
        }

        /// <summary>
        /// The encoding of the data set: the kind of file (D: PART_10 or a bare data set), the
        /// transfer syntax (C), whether values carry their VR (J) and the byte order (I).
        /// </summary>
        internal class SZB
        {
            public ImGearDICOMTransferSyntaxes D = ImGearDICOMTransferSyntaxes.DEFAULT;
            public ImGearDICOMTransferSyntaxes C = ImGearDICOMTransferSyntaxes.IMPLICIT_VR_LE;
            public bool J;
            public IGByteOrder I = IGByteOrder.LITTLE_ENDIAN;

            public SZB()
            {
            }

            public SZB(ImGearDICOMTransferSyntaxes syntax)
            {
                Set(syntax);
            }

            private void Set(ImGearDICOMTransferSyntaxes syntax)
            {
                TransferSyntaxInfo info = TransferSyntaxInfoTable.Find(syntax);
                C = syntax;
                J = info.IsExplicitVR;
                I = info.Identifier;
            }

            /// <summary>
            /// Takes the transfer syntax named by its UID in the file meta information.
            /// </summary>
            public void H(string uid)
            {
                Set(TransferSyntaxTable.Find(uid).Syntax);
            }

            /// <summary>
            /// A transfer syntax given by the caller fits a bare data set when it reads values the
            /// way the probe found them (explicit or implicit VR).
            /// </summary>
            public bool F(ImGearDICOMTransferSyntaxes syntax)
            {
                TransferSyntaxInfo info = TransferSyntaxInfoTable.Find(syntax);
                return info.Syntax != ImGearDICOMTransferSyntaxes.UNKNOWN && info.IsExplicitVR == J;
            }
        }

        /// <summary>
        /// Rows (A), columns (B) and bits allocated (C) met inside sequences.
        /// </summary>
        internal class TZB
        {
            public ushort A;
            public ushort B;
            public ushort C;
        }

        internal partial class BAC
        {
            /// <summary>The tree read: preamble, file meta information and data set.</summary>
            internal ImGearMetadataTree A;

            internal EndianStream B;

            internal SZB C = new SZB();

            internal TZB D = new TZB();

            internal DicomHeader E = new DicomHeader();

            /// <summary>The preamble's length, in bytes.</summary>
            private const int MM = 128;

            public BAC(EndianStream stream)
            {
                B = stream;
            }
        }
    }

    /// <summary>
    /// The DICOM load options.
    /// </summary>
    internal class LZB
    {
        internal class KZB : FormatOptions
        {
            /// <summary>The transfer syntax to read with; AUTODETECT lets the reader decide.</summary>
            public ImGearDICOMTransferSyntaxes CC = ImGearDICOMTransferSyntaxes.AUTODETECT;

            /// <summary>Editing mode: the data set is read with the transfer syntax in CC.</summary>
            public bool NC;

            /// <summary>Handed to the element reader as its extra option.</summary>
            public bool MC;

            /// <summary>Merges a repeated element into the value of the one before.</summary>
            public bool EC;
        }
    }

    /// <summary>
    /// The waveform parser's options.
    /// </summary>
    internal class MAC : LZB.KZB
    {
        public int OC;
        public bool PC;
        public string RC;
        public int QC;
        public string SC;
    }

    /// <summary>
    /// Status of the element reader: A, nothing more to read; B, an element was read and reading
    /// goes on; C, the bytes do not form an element; D, the element was read only in part (the
    /// stream ended), it is kept and reading stops.
    /// </summary>
    internal enum TYB
    {
        A,
        B,
        C,
        D
    }

    /// <summary>
    /// How a value representation is stored: A, text of limited length; B, binary of fixed size;
    /// D, sequence or a value that may have undefined length; E, bytes or words of any length.
    /// </summary>
    internal enum AZB
    {
        A,
        B,
        D,
        E
    }

    /// <summary>
    /// A byte buffer that grows to the count set in C; D holds the bytes.
    /// </summary>
    internal class ZZB
    {
        private byte[] data = new byte[256];
        private int count;

        public int C
        {
            get { return count; }
            set
            {
                if (value > data.Length)
                {
                    data = new byte[value];
                }
                count = value;
            }
        }

        public byte[] D
        {
            get { return data; }
        }
    }

    /// <summary>
    /// Text of the DICOM default character repertoire.
    /// </summary>
    internal static class VS
    {
        private static readonly System.Text.Encoding Latin1 = System.Text.Encoding.GetEncoding(28591);

        public static string E(int count, byte[] data, int start)
        {
            if (count <= 0)
            {
                return "";
            }
            return Latin1.GetString(data, start, count);
        }
    }

    /// <summary>
    /// Tags whose leaves a writer makes afresh: the group lengths (element 0000).
    /// </summary>
    internal static class IZB
    {
        public static bool B(ImGearDICOMTagsIDs tag)
        {
            return ((int)tag & 0xFFFF) == 0;
        }
    }
}
