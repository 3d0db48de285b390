/*
 * Base for format-specific metadata: it wraps a metadata tree, links the tree back to itself, and
 * gives subclasses static helpers to split and join strings of separated values.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Formats {
public class ImGearFormatMetadata {

protected internal ImGearMetadataTree MetadataTree;

/// <summary>
/// Stores the tree and sets its ExtraData to this object, so tree and wrapper point at each other.
/// A null tree throws here.
/// </summary>
protected internal ImGearFormatMetadata(ImGearMetadataTree tree) {
                MetadataTree = tree;
                MetadataTree.ExtraData = this;
}

internal ImGearMetadataTree Root {
                get {
                  return MetadataTree;
                }
}

protected internal static string[] SplitValues(string value, char separator) {

             string[] values = null;

             // Null or empty input gives null, not an array.
             if (value != null && value.Length > 0) {
                char[] separators;
                separators = new char[] {separator};
                values = value.Split(separators);
             }

             return values;
}

/// <summary>
/// An empty array gives null, not an empty string. Otherwise the values are joined, e.g. {"a", "b"}
/// with ',' gives "a,b".
/// </summary>
protected internal static string JoinValues(string[] values, char separator) {

             string result = null;

             if (values.Length > 0) {
                                string glue = new string(separator, 1);
                result = string.Join(glue, values);
             }

             return result;
}

/// <summary>
/// The base version raises INTERNAL_FAILURE, so a subclass must override it for its metadata to be
/// clonable.
/// </summary>
internal virtual ImGearFormatMetadata CloneMetadata() {

                ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);
                return null;
}

}
}
