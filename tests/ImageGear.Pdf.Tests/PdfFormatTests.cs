using System;
using System.Globalization;
using System.Reflection;
using System.Resources;
using System.Runtime.Serialization;
using System.Text;
using System.Threading;
using ImageGear.ART.XML;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.PDF;
using Xunit;

namespace ImageGear.Pdf.Tests
{
    // 065/127: the PDF format add-on. Its documents are opened, drawn and saved by the native PDF
    // engine (IGPDF17nu.dll, a Windows DLL), so each job is followed to its first native call or to
    // the stop before it; the format itself is created only through the licence check.
    public class PdfFormatTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Core = typeof(ImGearDIB).Assembly;
        private static readonly Assembly Pdf = typeof(ImGearPDF).Assembly;

        private static object Call(object target, string name, params object[] args)
        {
            Type type = target as Type ?? target.GetType();
            MethodInfo method = Array.Find(type.GetMethods(Any), m => m.Name == name && m.GetParameters().Length == args.Length);
            try { return method.Invoke(target is Type ? null : target, args); }
            catch (TargetInvocationException e) { throw e.InnerException; }
        }

        private static object Stream(byte[] bytes)
        {
            return Core.GetType("App.Metadata.EndianStream").GetMethod("OpenBytes", Any).Invoke(null, new object[] { bytes });
        }

        // The format behind the licence check: PdfFormat.Create, which CreatePDFFormat ends in.
        private static object Format()
        {
            return Call(Pdf.GetType("FileStorage.PdfFormat"), "Create");
        }

        // A one-page PDF with an empty page.
        private static byte[] MadePdf()
        {
            return Encoding.ASCII.GetBytes(
                "%PDF-1.4\n1 0 obj << /Type /Catalog /Pages 2 0 R >> endobj\n" +
                "2 0 obj << /Type /Pages /Kids [3 0 R] /Count 1 >> endobj\n" +
                "3 0 obj << /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] >> endobj\n" +
                "trailer << /Root 1 0 R >>\n%%EOF\n");
        }

        private static ImGearRasterPage Page(ImGearColorSpaceIDs colorSpace, params int[] depths)
        {
            var dib = (ImGearDIB)Activator.CreateInstance(Core.GetType("App.Metadata.ArrayDIB"), Any, null,
                new object[] { 4, 2, new ImGearColorSpace(colorSpace), depths, true }, null);
            return (ImGearRasterPage)Activator.CreateInstance(typeof(ImGearRasterPage), Any, null,
                new object[] { dib, null, new ImGearMetadataHead(), new ImGearOrientation(ImGearOrientationModes.TOP_LEFT), null, null }, null);
        }

        // ImGearPDF (the engine start and the format factories) names its engine files through the
        // part's hidden string table when the class is first touched, so creating the PDF or
        // PostScript format, and starting the engine, stop there, before the licence is asked;
        // nothing gets past it.
        [Fact]
        public void FormatCreationAndEngineStartStopAtTheHiddenStringTable()
        {
            Action[] starts = { () => ImGearPDF.CreatePDFFormat(), () => ImGearPDF.CreatePSFormat(), ImGearPDF.Initialize };
            foreach (Action start in starts)
            {
                var stopped = Assert.Throws<TypeInitializationException>(start);
                Assert.IsType<MissingManifestResourceException>(stopped.InnerException);
            }
        }

        // A PDF that the test makes, given to the format behind the licence: detection goes through
        // ImGearPDF and stops with it; counting and reading the pages open the engine document,
        // whose first native call fails here.
        [Fact]
        public void AMadePdfIsReadUpToTheNativeEngine()
        {
            object format = Format();
            Assert.Throws<TypeInitializationException>(() => Call(format, "CanBeDetected", Stream(MadePdf())));

            var count = Assert.Throws<ImGearException>(() => Call(format, "GetPageCount", Stream(MadePdf()), Call(format, "GetOptions")));
            Assert.Equal(ImGearErrorCodes.PDF_FAILURE, count.ErrorCode);
            Assert.Contains("IGPDF17nu", count.Message);

            var read = Assert.Throws<ImGearException>(() => Call(format, "ReadPage", Stream(MadePdf()), 0, null, Call(format, "GetOptions")));
            Assert.Equal(ImGearErrorCodes.PDF_FAILURE, read.ErrorCode);
        }

        // Saving a page first asks the document-container filter for the password; no part holds
        // or registers that filter, so the save stops there, before the engine document is made.
        [Fact]
        public void SavingAPageStopsAtTheContainerFilter()
        {
            object format = Format();
            var saved = Assert.Throws<ImGearException>(() => Call(format, "WriteStdPage", Page(ImGearColorSpaceIDs.RGB, 8, 8, 8),
                Stream(new byte[0]), 0, ImGearCompressions.DEFLATE, ImGearSavingModes.OVERWRITE, null, Call(format, "GetOptions")));
            Assert.Equal(ImGearErrorCodes.CANT_FIND_FORMAT, saved.ErrorCode);
        }

        // A document's page array that holds a raster page, added as Add and Insert store it,
        // disposes its pages without tripping over that page.
        [Fact]
        public void APageArrayHoldingARasterPageIsDisposed()
        {
            var pages = (ImGearPDFDocumentPageArray)Activator.CreateInstance(typeof(ImGearPDFDocumentPageArray), true);
            typeof(ImGearDocumentPageArray).GetField("Owner", Any).SetValue(pages, new ImGearDocument());
            Call(pages, "AddInternal", Page(ImGearColorSpaceIDs.RGB, 8, 8, 8));
            pages.Dispose();
        }

        // An annotation's appearance stream and its rich text carry numbers as PDF and CSS write
        // them, with a point, also when the user's locale writes a comma.
        [Fact]
        public void AnnotationNumbersKeepTheirPointUnderACommaLocale()
        {
            CultureInfo saved = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                object page = FormatterServices.GetUninitializedObject(Pdf.GetType("FileStorage.PdfPage"));
                var color = new ImGearARTXMLrgb { Red = 51, Green = 102, Blue = 255 };
                object[] fill = { "", color };
                Call(page, "AppendFillColor", fill);
                Assert.Equal("0.2 0.4 1 rg\n", fill[0]);
                object[] stroke = { "", new ImGearARTXMLline { Color = color } };
                Call(page, "AppendLineStyle", stroke);
                Assert.Equal("0.2 0.4 1 RG\n", stroke[0]);

                object run = Activator.CreateInstance(Pdf.GetType("FileStorage.PdfPage+TextRun"), Any, null, new object[] { "" }, null);
                Call(run, "ParseStyle", "font-size:10.5pt");
                Assert.Equal(10.5f, ((ImGearARTXMLfont)run.GetType().GetField("Font").GetValue(run)).Size);
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = saved;
            }
        }
    }
}
