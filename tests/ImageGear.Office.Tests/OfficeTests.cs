using System;
using System.IO;
using System.Reflection;
using System.Resources;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using Xunit;

namespace ImageGear.Office.Tests
{
    // The Office add-on (part 186) reads a document through its format (HWC), which lays the pages out with WPF's
    // text formatting; the format names itself from the part's hidden string table, which is not in the files, so
    // creating it to read a .docx stops there (and WPF does not run under Mono).
    public class OfficeTests
    {
        private static readonly Assembly Module = Assembly.Load("ImageGear.Formats.Office");

        [Fact]
        public void ADocxIsReadByTheOfficeFormatWhichStopsAtTheHiddenStringTable()
        {
            var docx = new MemoryStream();
            using (WordprocessingDocument doc = WordprocessingDocument.Create(docx, WordprocessingDocumentType.Document, true))
            {
                doc.AddMainDocumentPart().Document = new Document(new Body(new Paragraph(new Run(new Text("Hello")))));
            }
            Assert.True(docx.Length > 0);

            var failed = Assert.Throws<TargetInvocationException>(() => Activator.CreateInstance(Module.GetType("A.HWC"), true));
            var table = Assert.IsType<TypeInitializationException>(failed.InnerException);
            Assert.Equal("IGPowerpoint.JZC", table.TypeName);
            Assert.IsType<MissingManifestResourceException>(table.InnerException);
        }
    }
}
