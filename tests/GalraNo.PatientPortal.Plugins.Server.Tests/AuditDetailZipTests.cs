using System;
using System.IO;
using System.Collections;
using System.Reflection;
using System.Text;
using GalraNo.GaldaRel.Data;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Plugins;
using Xunit;

namespace GalraNo.PatientPortal.Plugins.Server.Tests
{
    // 210's audit detail processor: the practice zips it writes into a dated folder under its directory path, and the
    // retention pass over that directory. The settings are the defaults (no rows for this instance), with the directory
    // path set to a folder of the test's own and a retention of five days.
    public class AuditDetailZipTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "AuditDetailZipTests-" + Guid.NewGuid().ToString("N"));
        private readonly NextMDServerAuditDetails processor;

        public AuditDetailZipTests()
        {
            Directory.CreateDirectory(folder);
            var dsn = new OdbcDataSource("Interface58UD2", "testuser", "<password>");
            var config = new NextMDServerAuditDetailsConfig(dsn, "AuditDetailZipTests-" + Guid.NewGuid().ToString("N"));
            processor = new NextMDServerAuditDetails(dsn, config);
            // Set after the processor has loaded the settings into its config.
            config.DirectoryPath = folder;
            config.FileDuration = 5;
        }

        public void Dispose()
        {
            if (Directory.Exists(folder))
                Directory.Delete(folder, true);
        }

        private void Call(string method, params object[] args)
        {
            typeof(NextMDServerAuditDetails).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(processor, args);
        }

        [Fact]
        public void ASecondRunOnTheSameDayKeepsTheRowsOfTheFirstInThePracticeZip()
        {
            string day = Path.Combine(folder, "20260101");
            Directory.CreateDirectory(day);

            Call("CompressFile", day, "PRACTICE1.csv", "LOGN,P1,,,01/01/2026 08:00:00,A1\r\n");
            Call("CompressFile", day, "PRACTICE1.csv", "VIEW,P1,,,01/01/2026 09:00:00,A2\r\n");

            string[] zips = Directory.GetFiles(folder, "*.zip", SearchOption.AllDirectories);
            Assert.Single(zips);
            string zip = zips[0];
            // The zip is an OPC package (WindowsBase, which this project does not reference): read its CSV part.
            string text = null;
            Type packageType = Type.GetType("System.IO.Packaging.Package, WindowsBase, Version=4.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35", true);
            object package = packageType.GetMethod("Open", new[] { typeof(string), typeof(FileMode), typeof(FileAccess) })
                .Invoke(null, new object[] { zip, FileMode.Open, FileAccess.Read });
            try
            {
                foreach (object part in (IEnumerable)packageType.GetMethod("GetParts").Invoke(package, null))
                {
                    if (!part.GetType().GetProperty("Uri").GetValue(part, null).ToString().EndsWith(".csv"))
                        continue;
                    using (var stream = (Stream)part.GetType().GetMethod("GetStream", Type.EmptyTypes).Invoke(part, null))
                    using (var copy = new MemoryStream())
                    {
                        stream.CopyTo(copy);
                        text = Encoding.Unicode.GetString(copy.ToArray());
                    }
                }
            }
            finally
            {
                ((IDisposable)package).Dispose();
            }

            Assert.NotNull(text);
            Assert.Contains(",A1", text);
            Assert.Contains(",A2", text);
        }

        [Fact]
        public void AZipOlderThanTheRetentionInADatedFolderIsDeleted()
        {
            string day = Path.Combine(folder, "20200101");
            Directory.CreateDirectory(day);
            string old = Path.Combine(day, "PRACTICE1.csv.zip");
            File.WriteAllText(old, "zip");
            File.SetLastWriteTime(old, DateTime.Now.AddDays(-30));

            Call("DeleteOldFiles");

            Assert.False(File.Exists(old));
        }
    }
}
