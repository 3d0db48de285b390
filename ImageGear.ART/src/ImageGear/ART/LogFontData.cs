// Written for the build from its callers (ImGearART's font size conversions, ArtXmlConverter and the text
// records): the logical font that System.Drawing.Font reads and writes (FromLogFont, ToLogFont), in the layout
// of the Windows LOGFONT.
using System.Runtime.InteropServices;

namespace ImageGear.ART
{
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    internal sealed class LogFontData
    {
        public int lfHeight;
        public int lfWidth;
        public int lfEscapement;
        public int lfOrientation;
        public int lfWeight;
        public byte lfItalic;
        public byte lfUnderline;
        public byte lfStrikeOut;
        public byte lfCharSet;
        public byte lfOutPrecision;
        public byte lfClipPrecision;
        public byte lfQuality;
        public byte lfPitchAndFamily;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)]
        public string lfFaceName;
    }
}
