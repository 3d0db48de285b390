// Written for the build from its callers (ImGearJPEG2K; 127's PDF files call the same UWB.O and UWB.GB):
// the XMP helper of the format writers. Part 187 holds it under its readable name, App.Core.XmpCodec
// (ParseXmpTree, SerializeXmp, FindXmpTree, SetFormatMimeType, CopyTiffProperties, CopyExifProperties),
// written against another version of the core and not built yet. Until it is joined, the steps that
// need it stop with an error; ReplaceXmpLeaf turns that into its XMP warning.
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;

namespace Grades
{
    internal static class UWB
    {
        /// <summary>
        /// The UUID that marks a UUID box as XMP (the XMP specification's BE7ACFCB-97A9-42E8-9C71-999491E3AFAC).
        /// </summary>
        internal static readonly byte[] H = new byte[]
        {
            0xBE, 0x7A, 0xCF, 0xCB, 0x97, 0xA9, 0x42, 0xE8, 0x9C, 0x71, 0x99, 0x94, 0x91, 0xE3, 0xAF, 0xAC
        };

        // Parses an XMP packet into a metadata tree (XmpCodec.ParseXmpTree).
        internal static ImGearMetadataTree O(Stream stream)
        {
            return NotJoined<ImGearMetadataTree>();
        }

        // Turns an XMP tree into packet bytes (XmpCodec.SerializeXmp).
        internal static byte[] GB(ImGearMetadataTree tree)
        {
            return NotJoined<byte[]>();
        }

        // Finds the page's XMP tree (XmpCodec.FindXmpTree).
        internal static ImGearMetadataTree AC(ImGearMetadataHead metadata)
        {
            return NotJoined<ImGearMetadataTree>();
        }

        // Sets the XMP format property to the written format (XmpCodec.SetFormatMimeType).
        internal static void MC(ImGearMetadataTree tree, ImGearFormats format)
        {
            NotJoined<object>();
        }

        // Carries the page's TIFF properties into the XMP (XmpCodec.CopyTiffProperties).
        internal static void NC(ImGearMetadataTree tree, ImGearMetadataHead metadata)
        {
            NotJoined<object>();
        }

        // Carries the page's Exif properties into the XMP (XmpCodec.CopyExifProperties).
        internal static void OC(ImGearMetadataTree tree, ImGearMetadataHead metadata)
        {
            NotJoined<object>();
        }

        // Sets the written page's own properties (from its saving parameters) in the XMP.
        internal static void RC(ImGearMetadataTree tree, ImGearRasterPage page, Codecs.ConversionResult writingFlags)
        {
            NotJoined<object>();
        }

        private static T NotJoined<T>()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "XMP codec (part 187) is not joined.");
            return default(T);
        }
    }
}
