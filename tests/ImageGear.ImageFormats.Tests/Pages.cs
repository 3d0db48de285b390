using System;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.ImageFormats.Tests
{
    // Pages are made through the core's licence check, which refuses here (no key). The tests begin
    // behind it: a page is made from the core's array DIB and its page constructor by reflection,
    // as a licensed program would hold it, and a format's steps after the page's creation (header,
    // pixels) are asked of the format itself, as the core's page reader asks them.
    internal static class Pages
    {
        internal const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        internal static readonly Assembly Core = typeof(ImGearDIB).Assembly;
        internal static readonly Assembly Module = Assembly.Load("ImageFormats");
        private static readonly Type EndianStream = Core.GetType("App.Metadata.EndianStream");

        internal static ImGearRasterPage Make(int width, int height, ImGearColorSpaceIDs colorSpace, int[] depths)
        {
            // One-bit layouts are held run-length coded, as the core's DIB factory makes them.
            var dib = depths.Length == 1 && depths[0] == 1
                ? (ImGearDIB)Activator.CreateInstance(Core.GetType("App.Metadata.RunLengthDib"), Any, null,
                    new object[] { width, height, new ImGearColorSpace(colorSpace), true }, null)
                : (ImGearDIB)Activator.CreateInstance(Core.GetType("App.Metadata.ArrayDIB"), Any, null,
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

        internal static IImGearFormat Format(string typeName)
        {
            return (IImGearFormat)Activator.CreateInstance(Module.GetType(typeName, true), true);
        }

        // The core's stream over bytes (EndianStream.OpenBytes), as the format list hands it to a format.
        internal static object Stream(byte[] bytes)
        {
            return EndianStream.GetMethod("OpenBytes", Any).Invoke(null, new object[] { bytes });
        }

        internal static object Call(object target, string name, params object[] args)
        {
            try
            {
                foreach (MethodInfo method in target.GetType().GetMethods(Any))
                    if (method.Name == name && method.GetParameters().Length == args.Length)
                        return method.Invoke(target, args);
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
            throw new MissingMethodException(target.GetType().Name, name);
        }

        // What the core's format list and page reader do: the format detects its file (setting the
        // stream's byte order, from the start again after it), and once the page is created the format
        // decodes the header, the page gets the header's palette, and the format decodes the pixels.
        // created: what the format's page creation leaves in the header for the pixel decoding.
        internal static void Read(IImGearFormat format, byte[] bytes, ImGearRasterPage page, Action<object> created = null)
        {
            object stream = Stream(bytes);
            Call(format, "CanBeDetected", stream);
            stream.GetType().GetProperty("Position", Any).SetValue(stream, 0L);
            object header = Call(format, "DecodeHeader", stream, 0, false, Call(format, "GetOptions"));
            if (created != null)
                created(header);
            var palette = (ImGearRGBQuad[])header.GetType().GetProperty("Palette", Any).GetValue(header);
            if (palette != null && palette.Length > 0)
                page.DIB.Palette = palette;
            Call(format, "DecodePixels", page, stream, header);
        }

        // What the core's page writer does: the format writes the page to a new stream (little-endian
        // to start, as the core opens it); the bytes written.
        internal static byte[] Write(IImGearFormat format, ImGearRasterPage page, ImGearCompressions compression)
        {
            var bytes = new System.IO.MemoryStream();
            Type order = Core.GetType("ImageGear.Core.IGByteOrder");
            object stream = EndianStream.GetMethod("WrapStreamWithOrder", Any)
                .Invoke(null, new object[] { bytes, Enum.ToObject(order, 0), false });
            Call(format, "WritePage", page, stream, 0, compression, ImGearSavingModes.OVERWRITE, new ImGearSaveOptions(), Call(format, "GetOptions"));
            Call(stream, "Flush");
            return bytes.ToArray();
        }

        // Sets the rows of a one-bit page from run lists (the core's run rows: the entry count, the ends of
        // the runs beginning with a set-bit run, the width three times).
        internal static void SetRuns(ImGearRasterPage page, Func<int, int[]> row)
        {
            var rows = (int[][])page.DIB.GetType().GetField("RowRuns", Any).GetValue(page.DIB);
            for (int y = 0; y < rows.Length; y++)
                rows[y] = row(y);
        }

        // The page header the format reads from its file: the page it would create.
        internal static object Header(IImGearFormat format, byte[] bytes)
        {
            return Call(format, "DecodeHeader", Stream(bytes), 0, false, Call(format, "GetOptions"));
        }

        // The rows of a one-bit page, eight pixels a byte.
        internal static byte[] Bits(ImGearRasterPage page)
        {
            MethodInfo unpack = Core.GetType("App.Metadata.PixelStorage").GetMethod("UnpackRow", Any);
            int rowBytes = (page.DIB.Width + 7) / 8;
            var bits = new byte[rowBytes * page.DIB.Height];
            for (int y = 0; y < page.DIB.Height; y++)
                unpack.Invoke(null, new object[] { page.DIB.GetRaster(y).Content, bits, y * rowBytes, page.DIB.Width });
            return bits;
        }

        internal static byte[] Pixels(ImGearRasterPage page)
        {
            var rows = new System.Collections.Generic.List<byte>();
            for (int y = 0; y < page.DIB.Height; y++)
            {
                ImGearArrayRef row = page.DIB.GetRaster(y);
                var content = (byte[])row.Content;
                // Channels up to 8 bits deep are held a byte each.
                int length = page.DIB.Width * page.DIB.ChannelCount;
                for (int i = 0; i < length; i++)
                    rows.Add(content[row.Offset + i]);
            }
            return rows.ToArray();
        }
    }
}
