using System;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Processing;

namespace ImageGear.Processing.Tests
{
    // Every public way to a new page or DIB passes the core licence check, which refuses here, so
    // the tests build DIBs and pages through the library's internal constructors, as
    // ImageGear.Tests does.
    internal static class Pages
    {
        internal const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        internal static readonly Assembly Core = typeof(ImGearDIB).Assembly;
        internal static readonly Assembly Imaging = typeof(ImGearEffects).Assembly;

        internal static ImGearDIB Gray(int width, int height, Func<int, int, int> value)
        {
            var dib = (ImGearDIB)Activator.CreateInstance(Core.GetType("App.Metadata.ArrayDIB"), Any, null,
                new object[] { width, height, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), new[] { 8 }, true }, null);
            for (int y = 0; y < height; y++)
                for (int x = 0; x < width; x++)
                {
                    var pixel = new ImGearPixel(1, 8);
                    pixel[0] = value(x, y);
                    dib.UpdatePixelFrom(x, y, pixel);
                }
            return dib;
        }

        // An 8-bit RGB DIB of one colour.
        internal static ImGearDIB Rgb(int width, int height, int red, int green, int blue)
        {
            var dib = (ImGearDIB)Activator.CreateInstance(Core.GetType("App.Metadata.ArrayDIB"), Any, null,
                new object[] { width, height, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), new[] { 8, 8, 8 }, true }, null);
            var pixel = new ImGearPixel(3, 8);
            pixel[0] = red;
            pixel[1] = green;
            pixel[2] = blue;
            for (int y = 0; y < height; y++)
                for (int x = 0; x < width; x++)
                    dib.UpdatePixelFrom(x, y, pixel);
            return dib;
        }

        internal static int At(ImGearDIB dib, int x, int y)
        {
            return dib.GetPixelCopy(x, y)[0];
        }

        // A bilevel DIB whose rows are given as run lists (length, transitions, three widths).
        internal static ImGearDIB Bilevel(int width, int[][] rows)
        {
            Type type = Core.GetType("App.Metadata.RunLengthDib");
            var dib = (ImGearDIB)Activator.CreateInstance(type, Any, null,
                new object[] { width, rows.Length, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true }, null);
            var runs = (int[][])type.GetField("RowRuns", Any).GetValue(dib);
            for (int y = 0; y < rows.Length; y++)
                runs[y] = rows[y];
            return dib;
        }

        internal static int[] Row(int width, params int[] transitions)
        {
            var row = new int[transitions.Length + 4];
            row[0] = row.Length;
            Array.Copy(transitions, 0, row, 1, transitions.Length);
            row[row.Length - 3] = row[row.Length - 2] = row[row.Length - 1] = width;
            return row;
        }

        internal static ImGearRasterPage Page(ImGearDIB dib)
        {
            ConstructorInfo ctor = typeof(ImGearRasterPage).GetConstructor(Any, null,
                new[] { typeof(ImGearDIB), typeof(ImGearROI), typeof(ImGearMetadataHead), typeof(IImGearOrientation), typeof(IImGearDICOMDisplaySettings), typeof(ImGearColorProfile) }, null);
            return (ImGearRasterPage)ctor.Invoke(new object[] { dib, null, null, new ImGearOrientation(ImGearOrientationModes.TOP_LEFT), null, null });
        }

        internal static object Call(string typeName, string method, params object[] args)
        {
            Type type = Imaging.GetType(typeName);
            foreach (MethodInfo candidate in type.GetMethods(Any))
            {
                if (candidate.Name == method && candidate.GetParameters().Length == args.Length)
                {
                    try { return candidate.Invoke(null, args); }
                    catch (TargetInvocationException e) { throw e.InnerException; }
                }
            }
            throw new MissingMethodException(typeName, method);
        }
    }
}
