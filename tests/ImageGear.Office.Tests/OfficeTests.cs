using System;
using System.Reflection;
using System.Resources;
using Xunit;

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
    }
}
