// Written for the build from its callers (PtocaFormat.cs): the halves of PtocaFormat that the file uses
// and no part holds: the format's identity in the format list; the options (the file's factor, Factor,
// is declared in PtocaOptions); the presentation-text state the reader keeps (the page and text
// descriptors, the coded-font grid, the current position, margin, baseline increment, orientation,
// font, the pending text and its code page); and the turning of the page the text is drawn on (a
// 24-bit framework bitmap) into a raster page. That page is made through the page constructor, which
// asks the licence check.
using System.Drawing;
using System.Drawing.Imaging;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
    internal partial class PtocaFormat
    {
        // The PTOCA format's identity in the format list.
        private void RegisterFormat()
        {
            formatId = ImGearFormats.PTOCA;
            formatName = "PTOCA";
            fullFormatName = "IBM PTOCA presentation text";
            defaultFileExtension = "ptoca;ptc";
            mimeTypeName = "application/x-ptoca";
        }

        // Nothing to set up beyond the identity (as the Interpress and GEM formats' own
        // InitializeFormat).
        private void InitializeFormat()
        {
        }

        public override Codecs.FormatOptions GetOptions()
        {
            return new PtocaOptions();
        }

        public struct PTOGrid
        {
            public ushort GCSGID;
            public ushort CPGID;
            public ushort FGID;
            public ushort wWidth;
        }

        public struct PTODescriptor
        {
            public byte XPBase;
            public byte YPBase;
            public ushort XPUnitVl;
            public ushort YPUnitVl;
            public uint XpExtent;
            public uint YpExtent;
            public short TextFlags;
        }

        public struct PTOCAHeader
        {
            public float Factor;
            public PTODescriptor PtocaDescr;
            public PTOGrid[] Grid;
            public int GridSize;
            public byte CodedFont;
            public bool IsFontChanged;
            public uint XPos;
            public uint YPos;
            public uint InlineMargin;
            public int BaselineInc;
            public int Orient;
            public Color Color;
            public byte[] CodePage;
            public byte[] OutputString;
            public uint OutputSize;
            public short Width;
            public short Height;
            public ImGearResolution Res;
        }

        private static class PageConverter
        {
            public static ImGearRasterPage ConvertBitmapToPage(Bitmap bitmap)
            {
                ImGearRasterPage page = new ImGearRasterPage(bitmap.Width, bitmap.Height,
                    new ImGearColorSpace(ImGearColorSpaceIDs.RGB), new int[] { 8, 8, 8 }, true);
                BitmapData data = bitmap.LockBits(new Rectangle(0, 0, bitmap.Width, bitmap.Height), ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
                try
                {
                    byte[] row = new byte[data.Stride];
                    for (int y = 0; y < bitmap.Height; y++)
                    {
                        System.Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, data.Stride);
                        ImGearArrayRef raster = page.DIB.GetRaster(y);
                        byte[] content = (byte[])raster.Content;
                        // The framework bitmap holds blue, green, red.
                        for (int x = 0; x < bitmap.Width; x++)
                        {
                            content[raster.Offset + 3 * x] = row[3 * x + 2];
                            content[raster.Offset + 3 * x + 1] = row[3 * x + 1];
                            content[raster.Offset + 3 * x + 2] = row[3 * x];
                        }
                    }
                }
                finally
                {
                    bitmap.UnlockBits(data);
                }
                return page;
            }
        }
    }
}
