// Written from its callers (part 186): no file of the part holds this class. A Word table's look
// (w:tblLook) read from the bit mask that UMC.BF builds: 0x20 first row, 0x40 last row, 0x80 first
// column, 0x100 last column, 0x200 no horizontal bands, 0x400 no vertical bands. UMC.WE applies a
// conditional table style only where the look allows it: H/I/J/K first row/last row/first column/last
// column; L turns off the row bands and M the column bands.
namespace A
{
    internal class OOC
    {
        private readonly ushort flags;

        public OOC(ushort flags)
        {
            this.flags = flags;
        }

        public bool H
        {
            get { return (flags & 0x20) != 0; }
        }

        public bool I
        {
            get { return (flags & 0x40) != 0; }
        }

        public bool J
        {
            get { return (flags & 0x80) != 0; }
        }

        public bool K
        {
            get { return (flags & 0x100) != 0; }
        }

        public bool L
        {
            get { return (flags & 0x200) != 0; }
        }

        public bool M
        {
            get { return (flags & 0x400) != 0; }
        }
    }
}
