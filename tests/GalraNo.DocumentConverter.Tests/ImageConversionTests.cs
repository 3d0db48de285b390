using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Xunit;

namespace GalraNo.DocumentConverter.Tests
{
    public class ImageConversionTests : IDisposable
    {
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "pdfconv-" + Guid.NewGuid().ToString("N"));

        public ImageConversionTests()
        {
            Directory.CreateDirectory(m_Dir);
        }

        public void Dispose()
        {
            Directory.Delete(m_Dir, true);
        }

        // bin/<Configuration>/net48 of this project (not the runner's shadow copy) -> the same folder of 193's program.
        private static string ConverterExe()
        {
            string bin = Path.GetDirectoryName(new Uri(typeof(ImageConversionTests).Assembly.CodeBase).LocalPath);
            string configuration = Path.GetFileName(Path.GetDirectoryName(bin));
            string root = Path.GetFullPath(Path.Combine(bin, "..", "..", "..", "..", ".."));
            return Path.Combine(root, "ASPOSEWrapper", "src", "bin", configuration, "net48", "ASPOSEWrapper.exe");
        }

        private static int Run(string fileName, string arguments)
        {
            ProcessStartInfo psi = new ProcessStartInfo(fileName, arguments);
            psi.UseShellExecute = false;
            psi.RedirectStandardOutput = true;
            psi.RedirectStandardError = true;
            using (Process prc = Process.Start(psi))
            {
                prc.StandardOutput.ReadToEndAsync();
                prc.StandardError.ReadToEnd();
                prc.WaitForExit();
                return prc.ExitCode;
            }
        }

        // Started the way 138's PatientICSImage2 starts it: " I  "out.pdf" "src0" "src1" "type"" (a null type is left out).
        private static int Convert(string outputPdf, string type, params string[] sources)
        {
            string args = " I  \"" + outputPdf + "\" ";
            foreach (string source in sources)
                args += "\"" + source + "\" ";
            if (type != null)
                args += "\"" + type + "\"";
            if (Type.GetType("Mono.Runtime") != null)
                return Run("mono", "\"" + ConverterExe() + "\"" + args);
            return Run(ConverterExe(), args);
        }

        private string MakeImage(string name, int width, int height, Color color, ImageFormat format)
        {
            string path = Path.Combine(m_Dir, name);
            using (Bitmap bmp = new Bitmap(width, height))
            {
                using (Graphics g = Graphics.FromImage(bmp))
                    g.Clear(color);
                bmp.Save(path, format);
            }
            return path;
        }

        private int RenderedPages(string pdf)
        {
            string prefix = Path.Combine(m_Dir, "page");
            Assert.Equal(0, Run("pdftoppm", "-r 10 -png \"" + pdf + "\" \"" + prefix + "\""));
            return Directory.GetFiles(m_Dir, "page*.png").Length;
        }

        [Fact]
        public void TwoImagesBecomeOnePdfWithAPageEach()
        {
            string pdf = Path.Combine(m_Dir, "images.pdf");
            string first = MakeImage("doc_0.tmp", 120, 80, Color.Red, ImageFormat.Bmp);
            string second = MakeImage("doc_1.tmp", 60, 90, Color.Blue, ImageFormat.Bmp);

            Assert.Equal(0, Convert(pdf, "bmp", first, second));

            Assert.Equal(2, RenderedPages(pdf));
        }

        [Fact]
        public void TypeArgumentNamesTheImageTypeElseTheExtensionDoes()
        {
            string pdf = Path.Combine(m_Dir, "images.pdf");
            string jpeg = MakeImage("scan.jpg", 40, 40, Color.Green, ImageFormat.Jpeg);
            string png = MakeImage("scan.png", 40, 40, Color.Green, ImageFormat.Png);

            Assert.Equal(0, Convert(pdf, "JPG", jpeg));
            Assert.Equal(1, RenderedPages(pdf));

            // "png" is not one of the listed types, so the extension ".png" is taken as the type and is not one.
            File.Delete(pdf);
            Assert.Equal(-1 & 0xFF, Convert(pdf, "png", png) & 0xFF);
            Assert.False(File.Exists(pdf));
        }

        // The type argument is optional: without it every file after the output is an image, each typed by its
        // extension.
        [Fact]
        public void WithoutATypeEveryImageIsConvertedAsItsExtensionSays()
        {
            string pdf = Path.Combine(m_Dir, "images.pdf");
            string bitmap = MakeImage("scan.bmp", 120, 80, Color.Red, ImageFormat.Bmp);
            string tiff = MakeImage("scan.tif", 60, 90, Color.Blue, ImageFormat.Tiff);

            Assert.Equal(0, Convert(pdf, null, bitmap, tiff));

            Assert.Equal(2, RenderedPages(pdf));
        }
    }
}
