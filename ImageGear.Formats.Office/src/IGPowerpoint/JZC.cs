namespace IGPowerpoint
{
    internal class JZC
    {
        /// <summary>
        /// Packed string table loaded once from an embedded resource; B reads entries by byte
        /// offset.
        /// </summary>
        internal static readonly byte[] A;

        // Named entries of the table (an element name and its namespace for a styled text node, two
        // style-attribute names). The table is not in the files and no offset for them is in the
        // files: the table's loader would set them, so reading them stops at JZC's start, like every
        // B look-up.
        internal static readonly string ALC;
        internal static readonly string IRC;
        internal static readonly string JRC;
        internal static readonly string KRC;
        internal static readonly string LRC;

        static JZC()
        {
            if (A == null)
            {
                string resourceName = "SW1hZ2VHZWFyMjAuRm9ybWF0cy5PZmZpY2VJbWFnZUdlYXIyMC5Gb3JtYXRzLk9mZmljZQ==";
                byte[] nameBytes = System.Convert.FromBase64String(resourceName);
                resourceName = System.Text.Encoding.UTF8.GetString(nameBytes, 0, nameBytes.Length);
                System.IO.Stream stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName);
                A = IZC.H(stream);
            }
        }

        /// <summary>
        /// Each entry is a length prefix followed by UTF-16 bytes. A high bit of 0 means a 1-byte
        /// length up to 127, a 10 prefix means a 2-byte length with 14 bits, and 11 means a 4-byte
        /// length with 30 bits.
        /// </summary>
        internal static string B(int offset)
        {
            int len = 0;
            if ((JZC.A[offset] & 0x80) == 0)
            {
                len = JZC.A[offset];
                offset++;
            }
            else if ((JZC.A[offset] & 0x40) == 0)
            {
                len = (JZC.A[offset] & ~0x80) << 8;
                len |= JZC.A[offset + 1];
                offset += 2;
            }
            else
            {
                len = (JZC.A[offset] & ~0xC0) << 24;
                len |= JZC.A[offset + 1] << 16;
                len |= JZC.A[offset + 2] << 8;
                len |= JZC.A[offset + 3];
                offset += 4;
            }

            // A zero length yields the empty string without reading any text bytes.
            if (len < 1)
            {
                return string.Empty;
            }

            string text = System.Text.Encoding.Unicode.GetString(JZC.A, offset, len);
            // Results are interned, so equal entries share one instance.
            return string.Intern(text);
        }
    }
}
