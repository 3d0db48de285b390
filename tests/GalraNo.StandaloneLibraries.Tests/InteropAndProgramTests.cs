using System;
using System.IO;
using System.Reflection;
using Xunit;

namespace GalraNo.StandaloneLibraries.Tests
{
    public class InteropAndProgramTests
    {
        [Fact]
        public void ContextorInteropLoadsByTheNameTheCcowProbeUses()
        {
            Assembly interop = Assembly.Load("Interop.VERGENCECONTEXTORLib");
            Assert.Same(typeof(VERGENCECONTEXTORLib.ContextorClass).Assembly, interop);
        }

        static int RunAsposeWrapper(params string[] args)
        {
            MethodInfo main = typeof(ASPOSEWrapper.Interfaces.NGPDFConverterProxy).Assembly.EntryPoint;
            return (int)main.Invoke(null, new object[] { args });
        }

        [Fact]
        public void AsposeWrapperFailsWithoutArgumentsOrConverterLibraries()
        {
            string dir = Path.Combine(Path.GetTempPath(), "aspose-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            try
            {
                string source = Path.Combine(dir, "note.txt");
                File.WriteAllText(source, "hello");
                string output = Path.Combine(dir, "note.pdf");

                Assert.Equal(-1, RunAsposeWrapper("D"));
                Assert.Equal(-1, RunAsposeWrapper("D", output, source, "TXT"));
                Assert.Equal(-1, RunAsposeWrapper("I", output, source, "png"));
                Assert.False(File.Exists(output));
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }
    }
}
