using System;
using System.Reflection;
using System.Runtime.Serialization;
using ImageGear.Core;
using ImageGear.Recognition;
using Xunit;

namespace ImageGear.Recognition.Tests
{
    // 015: the recognition (OCR) add-on. The engine is a native Windows DLL (kernelapi.dll /
    // RecAPIPlus.dll), so each job is followed to its first native call; starting the engine goes
    // through the licence check first, which refuses here.
    public class RecognitionTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Core = typeof(ImGearDIB).Assembly;

        // An engine object behind the licence check: its constructor (which asks the licence and
        // starts the engine) is not run.
        private static ImGearRecognition Engine()
        {
            return (ImGearRecognition)FormatterServices.GetUninitializedObject(typeof(ImGearRecognition));
        }

        // A page as ImportPage makes it, over an empty engine image handle.
        private static ImGearRecPage RecPage()
        {
            return (ImGearRecPage)Activator.CreateInstance(typeof(ImGearRecPage), Any, null,
                new object[] { Engine(), IntPtr.Zero }, null);
        }

        private static ImGearRasterPage Page(int dpi)
        {
            var dib = (ImGearDIB)Activator.CreateInstance(Core.GetType("App.Metadata.ArrayDIB"), Any, null,
                new object[] { 4, 2, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), new[] { 8, 8, 8 }, true }, null);
            dib.ImageResolution = new ImGearResolution(dpi, 1, dpi, 1, ImGearResolutionUnits.INCHES);
            return (ImGearRasterPage)Activator.CreateInstance(typeof(ImGearRasterPage), Any, null,
                new object[] { dib, null, new ImGearMetadataHead(), new ImGearOrientation(ImGearOrientationModes.TOP_LEFT), null, null }, null);
        }

        // Starting the engine asks the core licence for recognition first; it refuses, so no
        // engine file is loaded.
        [Fact]
        public void StartingTheEngineIsRefusedByTheLicence()
        {
            var refused = Assert.Throws<ImGearException>(() => new ImGearRecognition());
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
            refused = Assert.Throws<ImGearException>(() => new ImGearRecognition("resources"));
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
        }

        // Recognising a page with no zones asks no feature licence; the zones are then written to
        // the engine, whose first call (kRecDeleteAllZones in kernelapi.dll) fails here.
        [Fact]
        public void RecognizingAPageReachesTheNativeEngine()
        {
            ImGearRecPage page = RecPage();
            var stopped = Assert.Throws<DllNotFoundException>(() => page.Recognize());
            Assert.Contains("kernelapi", stopped.Message);
        }

        // Every zone needs the OCR feature: its recognition module asks for it even where the
        // filling method (NO_OCR) does not, so the page is refused before the engine is called.
        [Fact]
        public void ZonesNeedingOcrAreRefusedBeforeTheEngine()
        {
            foreach (ImGearRecFillingMethod method in new[] { ImGearRecFillingMethod.NO_OCR, ImGearRecFillingMethod.OMNIFONT })
            {
                ImGearRecPage page = RecPage();
                page.Zones.Add(new ImGearRecZone(method, ImGearRecRecognitionModule.AUTO));
                var refused = Assert.Throws<ImGearException>(() => page.Recognize());
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
                Assert.Equal(1, page.Zones.Count);
            }
        }

        // Importing a page: one without a resolution is refused before the engine; one with a
        // resolution is converted and given to the engine, whose call fails here.
        [Fact]
        public void ImportingAPageNeedsAResolutionThenReachesTheEngine()
        {
            ImGearRecognition engine = Engine();
            var refused = Assert.Throws<ImGearException>(() => engine.ImportPage(Page(0)));
            Assert.Equal(ImGearErrorCodes.REC_ZERO_RESOLUTION, refused.ErrorCode);

            var stopped = Assert.Throws<DllNotFoundException>(() => engine.ImportPage(Page(300)));
            Assert.Contains("kernelapi", stopped.Message);
        }
    }
}
