using System;
using System.Reflection;
using System.Resources;
using Xunit;
using P = DocumentFormat.OpenXml.Presentation;
using S = DocumentFormat.OpenXml.Spreadsheet;

namespace ImageGear.Office.Tests
{
    // The Office add-on (part 186) reads a document through its format (HWC), which lays the pages out with WPF's
    // text formatting; the format names itself from the part's hidden string table, which is not in the files, so
    // making it to read a .docx stops there, before the document is opened (and WPF does not run under Mono).
    public class OfficeTests
    {
        private static readonly Assembly Module = Assembly.Load("ImageGear.Formats.Office");

        [Fact]
        public void TheOfficeFormatThatReadsADocxStopsAtTheHiddenStringTable()
        {
            var failed = Assert.Throws<TargetInvocationException>(() => Activator.CreateInstance(Module.GetType("A.HWC"), true));
            var table = Assert.IsType<TypeInitializationException>(failed.InnerException);
            Assert.Equal("IGPowerpoint.JZC", table.TypeName);
            Assert.IsType<MissingManifestResourceException>(table.InnerException);
        }

        // A slide's placeholders (ANC): two placeholder shapes with one index load, and the first one answers for it.
        [Fact]
        public void ASlideWithTwoPlaceholdersOfOneIndexLoads()
        {
            P.Shape first = Placeholder(2, 1);
            P.Shape second = Placeholder(3, 1);
            var slideData = new P.CommonSlideData(new P.ShapeTree(first, second));
            object slide = Module.GetType("A.ANC").GetMethod("I").Invoke(null, new object[] { true, slideData, null });
            Assert.Same(first, slide.GetType().GetMethod("J", new[] { typeof(uint) }).Invoke(slide, new object[] { 1u }));
        }

        // A workbook cell's format (JMC.L) from a stylesheet that has no cellStyles element.
        [Fact]
        public void ACellFormatIsBuiltFromAStylesheetWithoutCellStyles()
        {
            var font = new S.Font();
            var stylesheet = new S.Stylesheet(new S.Fonts(font), new S.Fills(new S.Fill()), new S.Borders(new S.Border()),
                new S.CellStyleFormats(new S.CellFormat()));
            object format = Module.GetType("A.JMC").GetMethod("L").Invoke(null, new object[] { stylesheet, new S.CellFormat() });
            Assert.Same(font, format.GetType().GetProperty("Font", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic).GetValue(format));
        }

        // The stream copy (SVC) as its clone is left when the temp file cannot be made: releasing it must not throw,
        // since the finalizer releases it on the finalizer thread.
        [Fact]
        public void AStreamCopyWithoutItsTempFileIsReleased()
        {
            var copy = (IDisposable)Activator.CreateInstance(Module.GetType("A.SVC"), true);
            GC.SuppressFinalize(copy);
            Assert.Null(Record.Exception(() => copy.Dispose()));
        }

        private static P.Shape Placeholder(uint id, uint index)
        {
            return new P.Shape(new P.NonVisualShapeProperties(
                new P.NonVisualDrawingProperties { Id = id, Name = "Placeholder " + id },
                new P.NonVisualShapeDrawingProperties(),
                new P.ApplicationNonVisualDrawingProperties(new P.PlaceholderShape { Index = index })));
        }
    }
}
