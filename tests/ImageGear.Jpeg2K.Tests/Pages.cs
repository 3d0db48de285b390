using System;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.Jpeg2K.Tests
{
    // Pages are made through the core's licence check, which refuses here (no key). The tests begin
    // behind it: a page is made from the core's array DIB and its page constructor by reflection,
    // as a licensed program would hold it, and format objects are made as the module that
    // registers them would make them.
    internal static class Pages
    {
        internal const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        internal static readonly Assembly Core = typeof(ImGearDIB).Assembly;

        internal static ImGearRasterPage Make(int width, int height, ImGearColorSpaceIDs colorSpace, int[] depths)
        {
            Type arrayDib = Core.GetType("App.Metadata.ArrayDIB");
            var dib = (ImGearDIB)Activator.CreateInstance(arrayDib, Any, null,
                new object[] { width, height, new ImGearColorSpace(colorSpace), depths, true }, null);
            ConstructorInfo ctor = typeof(ImGearRasterPage).GetConstructor(Any, null,
                new[] { typeof(ImGearDIB), typeof(ImGearROI), typeof(ImGearMetadataHead), typeof(IImGearOrientation),
                        typeof(IImGearDICOMDisplaySettings), typeof(ImGearColorProfile) }, null);
            return (ImGearRasterPage)ctor.Invoke(new object[] { dib, null, new ImGearMetadataHead(), null, null, null });
        }

        // The format list's own store: what Filters.Add (behind the licence check) puts a format into.
        internal static void Registered(IImGearFormat format, Action action)
        {
            var formats = (System.Collections.ArrayList)typeof(ImGearFileFilters).GetProperty("Formats", Any)
                .GetValue(ImGearFileFormats.Filters);
            formats.Insert(0, format);
            try { action(); }
            finally { formats.Remove(format); }
        }

        // The core's stream over bytes (EndianStream.OpenBytes), as the format list hands it to a format.
        internal static object Stream(byte[] bytes)
        {
            return Core.GetType("App.Metadata.EndianStream").GetMethod("OpenBytes", Any).Invoke(null, new object[] { bytes });
        }

        // A format's own detection (CanBeDetected), which the format list asks in turn.
        internal static bool Detects(IImGearFormat format, byte[] bytes)
        {
            MethodInfo detect = format.GetType().GetMethod("CanBeDetected", Any, null,
                new[] { Core.GetType("App.Metadata.EndianStream") }, null);
            return (bool)detect.Invoke(format, new[] { Stream(bytes) });
        }

        internal static IImGearFormat Format(Assembly module, string typeName)
        {
            return (IImGearFormat)Activator.CreateInstance(module.GetType(typeName, true), true);
        }
    }
}
