/*
 * Declares data only: a static table mapping file extensions to small integers, two enums with the
 * same code values, and plain structs of fixed-width fields. SectionInfo nests an EntryHeader and
 * an array of WordQuad, and both BlockHeader and SectionInfo carry an ImGearResolution.
 */
using ImageGear.Core;
using System.Collections.Generic;

namespace ImageGear.Formats.Advanced
{
    internal class ExtensionTable
    {
        /// <summary>
        /// The default string comparer makes lookups case-sensitive, so "JP2" misses where "jp2"
        /// hits. Capacity 8 equals the entry count. Values range from 1 to 3: "jpf" gets 3, "jp2"
        /// and "jpk" get 2, the rest get 1.
        /// </summary>
        internal static Dictionary<string, int> Extensions = new Dictionary<string, int>(8)
        {
            {
                "akx",
                1
            },
            {
                "djvu",
                1
            },
            {
                "iw",
                1
            },
            {
                "jbg",
                1
            },
            {
                "jpf",
                3
            },
            {
                "jp2",
                2
            },
            {
                "jpk",
                2
            },
            {
                "jpx",
                1
            }
        };
    }

    internal struct EntryHeader
    {
        public byte ByteValue1;

        public byte ByteValue2;

        public ushort WordValue1;

        public ushort WordValue2;

        public uint DWordValue1;

        public uint DWordValue2;

        public short ShortValue;
    }

    /// <summary>
    /// Unassigned members count up from the previous one, so Code113 is 113, Code146 through
    /// Code152 are 146 to 152, and Code156 and Code157 are 156 and 157.
    /// </summary>
    internal enum BlockCode
    {
        Code112 = 112,
        Code113,
        Code145 = 145,
        Code146,
        Code147,
        Code148,
        Code149,
        Code150,
        Code151,
        Code152,
        Code155 = 155,
        Code156,
        Code157,
        Code159 = 159,
        Code254 = 254
    }

    internal struct BlockHeader
    {
        public byte ByteValue1;

        public short ShortValue1;

        public short ShortValue2;

        public short ShortValue3;

        public short ShortValue4;

        public byte ByteValue2;

        public byte ByteValue3;

        public byte ByteValue4;

        public byte ByteValue5;

        public ushort WordValue;

        public byte ByteValue6;

        public ImGearResolution Resolution;
    }

    /// <summary>
    /// Every member has the same numeric value as in BlockCode, so casting a value between the two
    /// enums keeps its number.
    /// </summary>
    internal enum SectionCode
    {
        Code112 = 112,
        Code113,
        Code145 = 145,
        Code146,
        Code147,
        Code148,
        Code149,
        Code150,
        Code151,
        Code152,
        Code155 = 155,
        Code156,
        Code157,
        Code159 = 159,
        Code254 = 254
    }

    internal struct WordQuad
    {
        public ushort Word1;

        public ushort Word2;

        public ushort Word3;

        public ushort Word4;
    }

    internal struct SectionInfo
    {
        public EntryHeader Header;

        public double DoubleValue;

        public uint UIntValue1;

        public uint UIntValue2;

        public uint UIntValue3;

        /// <summary>
        /// Both arrays start as null in a default SectionInfo and must be assigned before use.
        /// </summary>
        public byte[] Data1;

        public byte[] Data2;

        public byte ByteValue1;

        public byte ByteValue2;

        /// <summary>
        /// Copying a SectionInfo copies the array reference only, so both copies share and modify
        /// the same quads.
        /// </summary>
        public WordQuad[] Quads;

        public uint UIntValue4;

        public int IntValue1;

        public int IntValue2;

        public bool Flag;

        public System.Drawing.Color Color;

        public short ShortValue1;

        public short ShortValue2;

        public ImGearResolution Resolution;
    }
}
