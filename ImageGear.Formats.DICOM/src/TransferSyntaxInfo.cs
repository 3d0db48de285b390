/*
 * Bundles a transfer syntax value with the byte order, explicit-VR flag and compression type
 * paired with it, so that one struct value carries all four settings together.
 */
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.DICOM;

namespace A
{
    internal struct TransferSyntaxInfo
    {
        public ImGearDICOMTransferSyntaxes Syntax;

        public IGByteOrder Identifier;

        public bool IsExplicitVR;

        public ImGearCompressions Compression;

        public TransferSyntaxInfo(ImGearDICOMTransferSyntaxes syntax, IGByteOrder identifier, bool isExplicitVR, ImGearCompressions compression)
        {
            this.Syntax = syntax;
            this.Identifier = identifier;
            this.IsExplicitVR = isExplicitVR;
            this.Compression = compression;
        }
    }
}
