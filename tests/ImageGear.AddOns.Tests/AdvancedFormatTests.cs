using System;
using System.Reflection;
using System.Resources;
using System.Runtime.Serialization;
using System.Text;
using ImageGear.Core;
using Xunit;

namespace ImageGear.AddOns.Tests
{
    // 215: the WBMP and XBM format handlers. They are internal and every page that they would create
    // passes the licence check, so the tests reach them by reflection and read the pixels into a
    // page made around a bilevel DIB, as the handlers' own DecodePixels does.
    public class AdvancedFormatTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Core = typeof(ImGearDIB).Assembly;
        private static readonly Assembly Formats = Assembly.Load("ImageGear.Formats.Advanced");

        private static object Stream(byte[] bytes)
        {
            return Core.GetType("App.Metadata.EndianStream").GetMethod("OpenBytes", Any).Invoke(null, new object[] { bytes });
        }

        private static object Call(object target, string name, params object[] args)
        {
            MethodInfo method = Array.Find(target.GetType().GetMethods(Any), m => m.Name == name && Fits(m.GetParameters(), args));
            try { return method.Invoke(target, args); }
            catch (TargetInvocationException e) { throw e.InnerException; }
        }

        private static bool Fits(ParameterInfo[] parameters, object[] args)
        {
            if (parameters.Length != args.Length) return false;
            for (int i = 0; i < args.Length; i++)
                if (args[i] != null && !parameters[i].ParameterType.IsInstanceOfType(args[i])) return false;
            return true;
        }

        // The handler's page comes through the licence check; the pixels are read behind it into a
        // page around a bilevel DIB of the header's size.
        private static ImGearDIB ReadBilevel(object format, byte[] file, int width, int height)
        {
            Assert.True((bool)Call(format, "CanBeDetected", Stream(file)));
            object stream = Stream(file);
            object header = Call(format, "DecodeHeader", stream, 0, true, null);

            var refused = Assert.Throws<ImGearException>(() => Call(format, "CreatePage", header));
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);

            var dib = (ImGearDIB)Activator.CreateInstance(Core.GetType("App.Metadata.RunLengthDib"), Any, null,
                new object[] { width, height, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true }, null);
            var page = (ImGearRasterPage)Activator.CreateInstance(typeof(ImGearRasterPage), Any, null,
                new object[] { dib, null, new ImGearMetadataHead(), new ImGearOrientation(ImGearOrientationModes.TOP_LEFT), null, null }, null);
            Call(format, "DecodePixels", page, stream, header);
            return dib;
        }

        private static string Row(ImGearDIB dib, int y)
        {
            var row = new StringBuilder();
            for (int x = 0; x < dib.Width; x++) row.Append((int)Call(dib, "ReadPixel", x, y));
            return row.ToString();
        }

        // A WBMP (type 0, multi-byte width and height, one bit a pixel, most significant bit first)
        // is detected by its size, and its rows are read as written.
        [Fact]
        public void AWbmpImageIsDetectedAndItsRowsRead()
        {
            // The format's names are entries of the hidden string table, so its constructor stops
            // there; the reading code is reached on an instance made without it.
            Type nib = Formats.GetType("A.NIB");
            var stop = Assert.Throws<TargetInvocationException>(() => Activator.CreateInstance(nib, true));
            Assert.IsType<MissingManifestResourceException>(stop.InnerException);
            object wbmp = FormatterServices.GetUninitializedObject(nib);
            byte[] file = { 0, 0, 10, 2, 0xF0, 0x40, 0x0F, 0x80 };

            ImGearDIB dib = ReadBilevel(wbmp, file, 10, 2);

            Assert.Equal("1111000001", Row(dib, 0));
            Assert.Equal("0000111110", Row(dib, 1));
        }

        // An XBM (C source: width and height defines, then the bits as hexadecimal bytes, least
        // significant bit first) is detected by its "#define name_width" start and its rows read; the
        // search for the pixel type after the bits[] marker leaves the first bytes to be read.
        [Fact]
        public void AnXbmImageIsDetectedAndItsRowsRead()
        {
            object xbm = Activator.CreateInstance(Formats.GetType("ImageGear.Formats.Advanced.ImGearGCBFormat"), true);
            byte[] file = Encoding.ASCII.GetBytes(
                "#define img_width 8\r\n#define img_height 2\r\nstatic unsigned char img_bits[] = {\r\n 0x0f, 0x81 };\r\n");

            ImGearDIB dib = ReadBilevel(xbm, file, 8, 2);

            Assert.Equal("11110000", Row(dib, 0));
            Assert.Equal("10000001", Row(dib, 1));
        }
    }
}
