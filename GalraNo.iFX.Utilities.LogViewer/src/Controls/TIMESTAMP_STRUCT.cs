/*
 * Sequential interop struct of seven 32-bit date and time parts, from year through fraction; all
 * of its fields are private.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    [StructLayout(LayoutKind.Sequential)]
    public struct TIMESTAMP_STRUCT
    {
        Int32 year;
        Int32 month;
        Int32 day;
        Int32 hour;
        Int32 minute;
        Int32 second;
        Int32 fraction;
    }
}
