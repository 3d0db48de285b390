// Written for the build from its callers (ArtPageCodec, which reads the 8-byte names of the named blocks, and
// ImGearART, which writes an edited XML page back to its stream): text to and from the bytes of an ART stream.
using System.Text;

namespace ArtRendering
{
    internal static class NameDecoder
    {
        /// <summary>The ASCII text of count bytes from offset, up to the first zero byte.</summary>
        public static string a(int count, byte[] bytes, int offset)
        {
            int length = 0;
            while (length < count && offset + length < bytes.Length && bytes[offset + length] != 0)
            {
                length++;
            }
            return Encoding.ASCII.GetString(bytes, offset, length);
        }

        /// <summary>The UTF-8 bytes of a text (the XML page is written as UTF-8), or null for no text.</summary>
        public static byte[] ToByteArray(string text)
        {
            return text == null ? null : Encoding.UTF8.GetBytes(text);
        }
    }
}
