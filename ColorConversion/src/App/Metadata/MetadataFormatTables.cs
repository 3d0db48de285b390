/*
 * Part of a partial class holding a private static flag that starts false.
 */
using System.Collections.Concurrent;

namespace App.Metadata
{
    internal partial class MetadataFormatTables
    {
        private static bool isEnabled = false;
    }
}
