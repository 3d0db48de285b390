using System;
using ImageGear.Core;

namespace ImageGear.Formats
{
    /// <summary>
    /// The one-name setter that the EXIF, TIFF and IPTC accessors call on a metadata tree: each overload hands
    /// the value to the core tree's typed setter for that type (a null value removes the tag).
    /// </summary>
    internal static class MetadataTreeValues
    {
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, Byte? value) { tree.SetInt16(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, SByte? value) { tree.SetInt16(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, Int16? value) { tree.SetInt16(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, UInt16? value) { tree.SetInt16(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, Int32? value) { tree.SetInt16(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, UInt32? value) { tree.SetInt16(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, ImGearRationalInt? value) { tree.SetInt16(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, ImGearRationalUInt? value) { tree.SetInt16(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, String value) { tree.SetString(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, Byte[] value) { tree.SetUInt8Array(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, UInt16[] value) { tree.SetUInt16Array(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, UInt32[] value) { tree.SetUInt32Array(format, tag, value); }
        internal static void SetValue(this ImGearMetadataTree tree, ImGearMetadataFormats format, Enum tag, ImGearRationalUInt[] value) { tree.SetRationalUIntArray(format, tag, value); }
    }
}
