using System;
using System.IO;
using System.Reflection;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.DICOM;
using Xunit;

namespace ImageGear.Dicom.Tests
{
    // 093: the DICOM format. Its public factory passes the licence check first, so the reader is
    // reached by reflection behind it. Every look-up of a transfer syntax, value representation,
    // photometric interpretation or dictionary name goes through the part's hidden string table,
    // whose resource is not in the repository; a read is followed to that stop.
    public class DicomTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Core = typeof(ImGearDIB).Assembly;
        private static readonly Assembly Dicom = typeof(ImGearDICOM).Assembly;
        // The core's byte orders (IGByteOrder, internal).
        private const int LittleEndian = 0;
        private const int BigEndian = 1;

        private static object Stream(byte[] bytes)
        {
            return Core.GetType("App.Metadata.EndianStream").GetMethod("OpenBytes", Any).Invoke(null, new object[] { bytes });
        }

        private static object Call(object target, string name, params object[] args)
        {
            Type type = target as Type ?? target.GetType();
            MethodInfo method = Array.Find(type.GetMethods(Any), m => m.Name == name && Fits(m.GetParameters(), args));
            try { return method.Invoke(target is Type ? null : target, args); }
            catch (TargetInvocationException e) { throw e.InnerException; }
        }

        private static bool Fits(ParameterInfo[] parameters, object[] args)
        {
            if (parameters.Length != args.Length) return false;
            for (int i = 0; i < args.Length; i++)
                if (args[i] != null && !parameters[i].ParameterType.IsInstanceOfType(args[i])) return false;
            return true;
        }

        // One explicit-VR little-endian element: tag, VR, length (2 bytes, or 2 reserved and 4
        // for OB/OW/SQ/UN/UT), value.
        private static void Element(BinaryWriter w, ushort group, ushort element, string vr, byte[] value)
        {
            w.Write(group);
            w.Write(element);
            w.Write(Encoding.ASCII.GetBytes(vr));
            if (vr == "OB" || vr == "OW" || vr == "SQ" || vr == "UN" || vr == "UT")
            {
                w.Write((ushort)0);
                w.Write((uint)value.Length);
            }
            else
            {
                w.Write((ushort)value.Length);
            }
            w.Write(value);
        }

        private static byte[] US(ushort value) { return BitConverter.GetBytes(value); }

        // A small uncompressed DICOM file: preamble, "DICM", the file meta information (group
        // length, transfer syntax explicit VR little endian) and a data set of a 3 x 2 image with 8
        // bits a pixel.
        private static byte[] MakeFile()
        {
            var meta = new MemoryStream();
            using (var w = new BinaryWriter(meta, Encoding.ASCII, true))
                Element(w, 0x0002, 0x0010, "UI", Encoding.ASCII.GetBytes("1.2.840.10008.1.2.1\0"));
            var file = new MemoryStream();
            using (var w = new BinaryWriter(file))
            {
                w.Write(new byte[128]);
                w.Write(Encoding.ASCII.GetBytes("DICM"));
                Element(w, 0x0002, 0x0000, "UL", BitConverter.GetBytes((uint)meta.Length));
                w.Write(meta.ToArray());
                Element(w, 0x0028, 0x0002, "US", US(1));
                Element(w, 0x0028, 0x0004, "CS", Encoding.ASCII.GetBytes("MONOCHROME2 "));
                Element(w, 0x0028, 0x0010, "US", US(2));
                Element(w, 0x0028, 0x0011, "US", US(3));
                Element(w, 0x0028, 0x0100, "US", US(8));
                Element(w, 0x0028, 0x0101, "US", US(8));
                Element(w, 0x7FE0, 0x0010, "OB", new byte[] { 0, 64, 128, 255, 32, 16 });
            }
            return file.ToArray();
        }

        // A DICOM file that the test makes is read. The public factory is refused by the
        // licence. Behind it the format finds the file by its preamble and "DICM"; reading the
        // header stops at the first element, whose dictionary name and value representation are
        // entries of the hidden string table.
        [Fact]
        public void AMadeDicomFileIsFoundAndItsReadStopsAtTheHiddenStringTable()
        {
            var refused = Assert.Throws<ImGearException>(() => ImGearDICOM.CreateDICOMFormat());
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);

            object format = Activator.CreateInstance(Dicom.GetType("A.EAC"), true);
            Assert.Equal(ImGearFormats.DICOM, ((IImGearFormat)format).ID);
            byte[] file = MakeFile();
            Assert.True((bool)Call(format, "CanBeDetected", Stream(file)));

            var stop = Assert.Throws<TypeInitializationException>(() => Call(format, "DecodeHeader", Stream(file), 0, true, null));
            Assert.Equal("A.StringResources", stop.TypeName);
        }

        // The transfer syntax attributes the reader sets its byte order and VR mode from: only
        // explicit VR big endian is big endian, implicit VR little endian carries no VRs, RLE and
        // the JPEG syntaxes are compressed, and a syntax with no row gives the UNKNOWN row.
        [Fact]
        public void TransferSyntaxAttributesGiveTheByteOrderVrModeAndCompression()
        {
            Type table = Dicom.GetType("A.TransferSyntaxInfoTable");
            Func<ImGearDICOMTransferSyntaxes, object> find = s => Call(table, "Find", s);
            Func<object, string, object> field = (row, name) => row.GetType().GetField(name).GetValue(row);

            object bigEndian = find(ImGearDICOMTransferSyntaxes.EXPLICIT_VR_BE);
            Assert.Equal(BigEndian, Convert.ToInt32(field(bigEndian, "Identifier")));
            Assert.True((bool)field(bigEndian, "IsExplicitVR"));

            object implicitLE = find(ImGearDICOMTransferSyntaxes.IMPLICIT_VR_LE);
            Assert.Equal(LittleEndian, Convert.ToInt32(field(implicitLE, "Identifier")));
            Assert.False((bool)field(implicitLE, "IsExplicitVR"));

            Assert.Equal(ImGearCompressions.PACKED_BITS, field(find(ImGearDICOMTransferSyntaxes.RLE), "Compression"));
            Assert.Equal(ImGearCompressions.JPEG, field(find(ImGearDICOMTransferSyntaxes.JPEG_BASELINE_PR_1), "Compression"));
            Assert.Equal(ImGearCompressions.JPEG2K, field(find(ImGearDICOMTransferSyntaxes.JPEG_2K), "Compression"));

            object noRow = find(ImGearDICOMTransferSyntaxes.PART_10);
            Assert.Equal(ImGearDICOMTransferSyntaxes.UNKNOWN, field(noRow, "Syntax"));
        }
    }
}
