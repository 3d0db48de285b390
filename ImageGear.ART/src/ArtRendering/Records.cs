// Written for the build from its callers (ArtPageCodec, ArtXmlConverter and the marks' record constructors and
// WriteRecord methods): the records of the binary ART format. The fields are those that the callers read and
// write; the binary layout of the records is not in the files, so reading or writing a record from or to a
// stream stops with an error.
using System;
using System.Collections.Generic;
using System.IO;
using App.Metadata;
using ImageGear.ART;
using ImageGear.Core;

namespace ArtRendering
{
    internal static class BinaryLayout
    {
        internal static Exception NotInFiles(string record)
        {
            return new NotSupportedException("The binary layout of the ART " + record + " record is not in the files.");
        }
    }

    /// <summary>A block of a record: its data.</summary>
    internal class RecordBase
    {
    }

    /// <summary>A named block of a mark's record: its name and data.</summary>
    internal sealed class DataItem
    {
        public DataItem(string name, object data)
        {
            this.Name = name;
            this.Data = data;
        }

        public string Name { get; private set; }

        public object Data { get; private set; }

        // The data, as the different marks name it.
        public object Value { get { return this.Data; } }
        public object userUnit { get { return this.Data; } }
        public object baseAppData { get { return this.Data; } }
        public object ThisO { get { return this.Data; } }
        public object fd { get { return this.Data; } }
        public object MarkData { get { return this.Data; } }
    }

    /// <summary>The named blocks of the page (the codec's list).</summary>
    internal sealed class BlockWriter
    {
        private readonly List<DataItem> items = new List<DataItem>();

        public void a(DataItem item)
        {
            this.items.Add(item);
        }
    }

    /// <summary>
    /// The attribute record of one mark: its type and bounds, colours, pen, border and fill settings, and its
    /// named blocks (the mark's own data, added and enumerated by name).
    /// </summary>
    internal class MarkRecord : RecordBase
    {
        private readonly List<DataItem> blocks = new List<DataItem>();

        // The mark's type (g; the codec writes the mark's Type there), as the different callers name it.
        public int g;
        public int ADESKType { get { return this.g; } set { this.g = value; } }
        public int MarkType { get { return this.g; } set { this.g = value; } }
        public int markType { get { return this.g; } set { this.g = value; } }
        public int Type { get { return this.g; } set { this.g = value; } }
        // The bounds: left, top, right and bottom (the codec writes the mark's Bounds there), and as a rectangle.
        public int h, i, j, k;
        public ImGearRectangle Bounds
        {
            get { return new ImGearRectangle(this.h, this.i, this.j - this.h, this.k - this.i); }
            set { this.h = value.Left; this.i = value.Top; this.j = value.Right; this.k = value.Bottom; }
        }
        // The other fields, each as its callers name it (the files do not show which of them share a place in
        // the record).
        public IImGearRGBQuad color1, color2;
        public int n, width, PenWidth, Width, penThickness, BorderWidth, borderWidth;
        public int o, lineStyle, PenStyle, penStyle, Style, BorderStyle, dashArrayId;
        public int l, Transparent, IsTransparency, enable_opacity, Fill, EnableShading, hasShadow, lockAspectRatio, p, q;
        public int[] ia = new int[16];
        public LogFontData hy = new LogFontData();
        public ImGearRasterPage Page, ic;

        public List<DataItem> Extensions { get { return this.blocks; } }
        public List<DataItem> UserData { get { return this.blocks; } }
        public List<DataItem> Items { get { return this.blocks; } }
        public List<DataItem> KeyedValues { get { return this.blocks; } }
        public List<DataItem> Customs { get { return this.blocks; } }
        public List<DataItem> Properties { get { return this.blocks; } }
        public List<DataItem> appDataList { get { return this.blocks; } }
        public List<DataItem> ib { get { return this.blocks; } }
        public List<DataItem> unitsList { get { return this.blocks; } }

        public void a(string name, object data) { this.blocks.Add(new DataItem(name, data)); }
        public void AddAppData(string name, object data) { this.a(name, data); }
        public void AddExtension(string name, object data) { this.a(name, data); }
        public void AddItem(string name, object data) { this.a(name, data); }
        public void AddKeyValue(string name, object data) { this.a(name, data); }
        public void AddList(string name, object data) { this.a(name, data); }
        public void AddString(string name, object data) { this.a(name, data); }
        public void SetProperty(string name, object data) { this.a(name, data); }
        public void SetUserData(string name, object data) { this.a(name, data); }

        /// <summary>Reads a record from the stream.</summary>
        public static MarkRecord a(EndianStream stream)
        {
            throw BinaryLayout.NotInFiles("mark attribute");
        }

        /// <summary>Writes a named block of the page to the stream.</summary>
        public static void a(string name, RecordBase block, EndianStream stream)
        {
            throw BinaryLayout.NotInFiles("named block");
        }

        /// <summary>Writes a record to the stream.</summary>
        public static void a(EndianStream stream, MarkRecord record)
        {
            throw BinaryLayout.NotInFiles("mark attribute");
        }

        /// <summary>Writes the record's named blocks to the stream.</summary>
        public void b(EndianStream stream)
        {
            throw BinaryLayout.NotInFiles("mark attribute");
        }

        /// <summary>The mark's identifier.</summary>
        public int b1()
        {
            return this.markId;
        }

        /// <summary>The name of the mark's group.</summary>
        public string r()
        {
            return this.groupName;
        }

        internal int markId;
        internal string groupName;
    }

    /// <summary>The header of a page of an ART stream: d its orientation, e the size of the page's data (with
    /// the 132 bytes of the header), f the number of pages.</summary>
    internal sealed class PageContext
    {
        public int d, e, f;

        public static PageContext a(EndianStream stream)
        {
            throw BinaryLayout.NotInFiles("page header");
        }

        public static bool a(PageContext header)
        {
            return header != null;
        }

        public static void a(PageContext header, EndianStream stream)
        {
            throw BinaryLayout.NotInFiles("page header");
        }
    }
}
namespace ImageGear.ART
{
    /// <summary>The header of the ART data: two 32-bit values, reserved (0) and the data format (1), as
    /// ArtPageCodec.WriteHeadersAndMarks writes them.</summary>
    internal struct ART_FILE_HEADER
    {
        public int dwReserved;
        public int dwDataFormat;

        public static ART_FILE_HEADER a(EndianStream stream)
        {
            ART_FILE_HEADER header;
            header.dwReserved = stream.ReadInt32();
            header.dwDataFormat = stream.ReadInt32();
            return header;
        }
    }
}
