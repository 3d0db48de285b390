using System;
using System.IO;
using System.Reflection;
using System.Text;
using ImageGear.Core;
using Xunit;

namespace ImageGear.Tests
{
    // ICC colour profiles: the profile is opened through the colour management DLL (its stand-in
    // libmscms.so on Little CMS), and the page transform that ConvertColorSpace gets for a page with
    // its own profile converts its rows through the default RGB profile (as ColorConversionTests, behind
    // the licence checks).
    public class IccProfileTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Library = typeof(ImGearDIB).Assembly;

        // A display profile (ICC 2.1, matrix and curves): the D50-adapted sRGB primaries, one gamma for the three curves.
        private static byte[] RgbProfile(string description, double gamma)
        {
            var tags = new MemoryStream();
            var table = new MemoryStream();
            int count = 0;
            Action<string, byte[]> tag = (signature, data) =>
            {
                Write(table, Sig(signature), 128 + 4 + 12 * 8 + (int)tags.Length, data.Length);
                tags.Write(data, 0, data.Length);
                while (tags.Length % 4 != 0)
                    tags.WriteByte(0);
                count++;
            };
            byte[] text = Encoding.ASCII.GetBytes(description + "\0");
            var desc = new MemoryStream();
            Write(desc, Sig("desc"), 0, text.Length);
            desc.Write(text, 0, text.Length);
            desc.Write(new byte[4 + 4 + 2 + 1 + 67], 0, 4 + 4 + 2 + 1 + 67);
            tag("desc", desc.ToArray());
            tag("wtpt", Xyz(0.9642, 1.0, 0.8249));
            tag("rXYZ", Xyz(0.4361, 0.2225, 0.0139));
            tag("gXYZ", Xyz(0.3851, 0.7169, 0.0971));
            tag("bXYZ", Xyz(0.1431, 0.0606, 0.7141));
            var curve = new MemoryStream();
            Write(curve, Sig("curv"), 0, 1);
            curve.WriteByte((byte)gamma);
            curve.WriteByte((byte)Math.Round((gamma - Math.Floor(gamma)) * 256));
            foreach (string trc in new[] { "rTRC", "gTRC", "bTRC" })
                tag(trc, curve.ToArray());

            var header = new MemoryStream();
            int size = 128 + 4 + (int)table.Length + (int)tags.Length;
            Write(header, size, 0, 0x02100000, Sig("mntr"), Sig("RGB "), Sig("XYZ "), 0, 0, 0, Sig("acsp"), 0, 0, 0, 0, 0, 0, 0);
            header.Write(Xyz(0.9642, 1.0, 0.8249), 8, 12);
            header.Write(new byte[128 - header.Length], 0, 128 - (int)header.Length);
            Write(header, count);
            table.WriteTo(header);
            tags.WriteTo(header);
            return header.ToArray();
        }

        private static int Sig(string s)
        {
            return (s[0] << 24) | (s[1] << 16) | (s[2] << 8) | s[3];
        }

        private static byte[] Xyz(double x, double y, double z)
        {
            var xyz = new MemoryStream();
            Write(xyz, Sig("XYZ "), 0, (int)Math.Round(x * 65536), (int)Math.Round(y * 65536), (int)Math.Round(z * 65536));
            return xyz.ToArray();
        }

        private static void Write(Stream stream, params int[] values)
        {
            foreach (int v in values)
                stream.Write(new[] { (byte)(v >> 24), (byte)(v >> 16), (byte)(v >> 8), (byte)v }, 0, 4);
        }

        [Fact]
        public void PageProfileIsOpenedAndItsColoursAreTransformed()
        {
            var linear = new ImGearColorProfile(RgbProfile("Linear RGB", 1.0));
            Assert.Equal(ImGearColorSpaceIDs.RGB, linear.ColorSpace);
            Assert.Equal("Linear RGB", typeof(ImGearColorProfile).GetProperty("Description", Any).GetValue(linear));

            Type arrayDib = Library.GetType("App.Metadata.ArrayDIB");
            var rgb = (ImGearDIB)Activator.CreateInstance(arrayDib, Any, null,
                new object[] { 2, 1, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), new[] { 8, 8, 8 }, true }, null);
            int[] greys = { 128, 255 };
            for (int x = 0; x < 2; x++)
            {
                var pixel = new ImGearPixel(3, 8);
                for (int c = 0; c < 3; c++)
                    pixel[c] = greys[x];
                rgb.UpdatePixelFrom(x, 0, pixel);
            }
            var page = (ImGearRasterPage)Activator.CreateInstance(typeof(ImGearRasterPage), true);
            typeof(ImGearPage).GetProperty("InternalDIB", Any).SetValue(page, rgb);
            page.ColorProfile = linear;

            ImGearColorProfile saved = ImGearColorProfileManager.RgbProfile;
            ImGearColorProfileManager.RgbProfile = new ImGearColorProfile(RgbProfile("Gamma 2.2 RGB", 2.2));
            try
            {
                object transform = Library.GetType("ColorConversion.ColorConversionFactory")
                    .GetMethod("CreatePageTransform", Any, null, new[] { typeof(ImGearRasterPage), typeof(ImGearColorSpace) }, null)
                    .Invoke(null, new object[] { page, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale) });
                var gray = (ImGearDIB)Activator.CreateInstance(arrayDib, Any, null,
                    new object[] { 2, 1, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), new[] { 8 }, true }, null);
                using ((IDisposable)transform)
                    transform.GetType().GetMethod("Transform", Any, null, new[] { typeof(ImGearArrayRef), typeof(ImGearArrayRef), typeof(int) }, null)
                        .Invoke(transform, new object[] { rgb.GetRaster(0), gray.GetRaster(0), 2 });

                // Linear mid grey in the gamma 2.2 space: 255 * (128/255)^(1/2.2) = 186; white stays white.
                Assert.InRange(gray.GetPixelCopy(0, 0)[0], 185, 187);
                Assert.Equal(255, gray.GetPixelCopy(1, 0)[0]);
            }
            finally
            {
                ImGearColorProfileManager.RgbProfile = saved;
            }
        }
    }
}
