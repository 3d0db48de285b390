// Written for the build from its callers (ImGearJPEG2K; 127's PDF files call the same UWB.O and UWB.GB):
// the XMP helper of the format writers. Part 187 holds it under its readable name, App.Core.XmpCodec
// (ParseXmpTree, SerializeXmp, FindXmpTree, SetFormatMimeType, CopyTiffProperties, CopyExifProperties):
// these members hand their calls to it. RC has no counterpart there: it stops with an error.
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
            return App.Core.XmpCodec.ParseXmpTree(stream);
        }

        // Turns an XMP tree into packet bytes (XmpCodec.SerializeXmp).
        internal static byte[] GB(ImGearMetadataTree tree)
        {
            return App.Core.XmpCodec.SerializeXmp(tree);
        }

        // Finds the page's XMP tree (XmpCodec.FindXmpTree).
        internal static ImGearMetadataTree AC(ImGearMetadataHead metadata)
        {
            return App.Core.XmpCodec.FindXmpTree(metadata);
        }

        // Sets the XMP format property to the written format (XmpCodec.SetFormatMimeType).
        internal static void MC(ImGearMetadataTree tree, ImGearFormats format)
        {
            App.Core.XmpCodec.SetFormatMimeType(tree, format);
        }

        // Carries the page's TIFF properties into the XMP (XmpCodec.CopyTiffProperties), from the
        // page's TIFF tag tree (ExifMetadataHandler.GetExifTree; none for other metadata).
        internal static void NC(ImGearMetadataTree tree, ImGearMetadataHead metadata)
        {
            ImGearMetadataTree tiffTree = App.Core.ExifMetadataHandler.GetExifTree(metadata);
            if (tiffTree != null)
                App.Core.XmpCodec.CopyTiffProperties(tree, tiffTree);
        }

        // Carries the page's Exif properties into the XMP (XmpCodec.CopyExifProperties), from the
        // Exif IFD under the page's TIFF tag tree.
        internal static void OC(ImGearMetadataTree tree, ImGearMetadataHead metadata)
        {
            ImGearMetadataTree tiffTree = App.Core.ExifMetadataHandler.GetExifTree(metadata);
            ImGearMetadataTree exifIfd = tiffTree == null ? null : tiffTree.Children.LookUp(ImGearEXIFTagIDs.EXIF_IFD) as ImGearMetadataTree;
            if (exifIfd != null)
                App.Core.XmpCodec.CopyExifProperties(tree, exifIfd);
        }

        // Sets the written page's own properties (from its saving parameters) in the XMP.
        internal static void RC(ImGearMetadataTree tree, ImGearRasterPage page, Codecs.ConversionResult writingFlags)
        {
            NotJoined<object>();
        }

        private static T NotJoined<T>()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "XMP codec (part 187) has no counterpart for this step.");
            return default(T);
        }
    }
}
