using System;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.CAD;
using ImageGear.Formats.CGM;
using ImageGear.Formats.DGN;
using ImageGear.Formats.DWF;
using ImageGear.Formats.HPGL;
using ImageGear.Formats.U3D;
using ImageGear.Vector;
using Xunit;

namespace ImageGear.AddOns.Tests
{
    // 213: the vector and CAD formats and the 3D visualisation. Their drawings live in the native
    // vector library (igvect17nu.dll, a Windows DLL), so each job here is followed to its first
    // native call; the formats themselves are created only through the licence check.
    public class VectorFormatTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Core = typeof(ImGearDIB).Assembly;

        private static object Call(object target, string name, params object[] args)
        {
            MethodInfo method = Array.Find(target.GetType().GetMethods(Any), m => m.Name == name && m.GetParameters().Length == args.Length);
            try { return method.Invoke(target, args); }
            catch (TargetInvocationException e) { throw e.InnerException; }
        }

        private static object Stream(byte[] bytes)
        {
            return Core.GetType("App.Metadata.EndianStream").GetMethod("OpenBytes", Any).Invoke(null, new object[] { bytes });
        }

        // The format factories check their licence first and refuse here, before any native
        // library is loaded; the DGN factory has no licence check and goes straight to loading the
        // native vector library (its loader asks kernel32 for the file).
        [Fact]
        public void VectorFormatsAreRefusedWithoutALicenceAndDgnGoesToTheNativeLoader()
        {
            Func<IImGearFormat>[] factories =
            {
                ImGearCAD.CreateDWGFormat, ImGearCAD.CreateDXFFormat, ImGearCGM.CreateCGMFormat,
                ImGearDWF.CreateDWFFormat, ImGearHPGL.CreateHPGLFormat, ImGearU3D.CreateU3DFormat,
            };
            foreach (var create in factories)
            {
                var refused = Assert.Throws<ImGearException>(() => create());
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
            }
            Assert.Throws<DllNotFoundException>(() => ImGearDGN.CreateDGNFormat());
        }

        // A binary CGM (BEGIN METAFILE, METAFILE VERSION, two pictures, END METAFILE) is detected by
        // the managed decoder; counting and reading its pictures start with the native drawing's
        // view (the decoder's header set-up).
        [Fact]
        public void ACgmIsDetectedAndReadUpToTheNativeDrawing()
        {
            object cgm = Activator.CreateInstance(typeof(ImGearVectPage).Assembly.GetType("Cgm.CgmFormat"), true);
            byte[] file = { 0x00, 0x20, 0x10, 0x22, 0x00, 0x01, 0x00, 0x60, 0x00, 0x80, 0x00, 0xA0, 0x00, 0x60, 0x00, 0x80, 0x00, 0xA0, 0x00, 0x40, 0x00, 0x00 };

            Assert.True((bool)Call(cgm, "CanBeDetected", Stream(file)));
            Assert.False((bool)Call(cgm, "CanBeDetected", Stream(new byte[] { 0x00, 0x20, 0x00, 0x60 })));
            Assert.Throws<DllNotFoundException>(() => Call(cgm, "GetPageCount", Stream(file), Call(cgm, "GetOptions")));
        }

        private static ImGearDocument Slices(params int[] widths)
        {
            var document = new ImGearDocument();
            foreach (int width in widths)
            {
                var dib = (ImGearDIB)Activator.CreateInstance(Core.GetType("App.Metadata.ArrayDIB"), Any, null,
                    new object[] { width, 4, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), new[] { 8 }, true }, null);
                document.Pages.Add((ImGearRasterPage)Activator.CreateInstance(typeof(ImGearRasterPage), Any, null,
                    new object[] { dib, null, new ImGearMetadataHead(), new ImGearOrientation(ImGearOrientationModes.TOP_LEFT), null, null }, null));
            }
            return document;
        }

        // An isosurface is built from slices of one size, colour space and depth: such a stack
        // reaches the native library, and slices of different sizes are refused before it.
        [Fact]
        public void AnIsosurfaceChecksItsSlicesBeforeTheNativeLibrary()
        {
            var options = new ImGearIsosurfaceOptions { IsoValue = 128, LowExcluRange = 0, HighExcluRange = 0 };

            Assert.Throws<DllNotFoundException>(() => ImGear3DVisualization.GenerateIsosurface(Slices(4, 4), options));
            var refused = Assert.Throws<ImGearException>(() => ImGear3DVisualization.GenerateIsosurface(Slices(4, 5), options));
            Assert.Equal(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, refused.ErrorCode);
        }
    }
}
