using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using GalraNo.Core;
using GalraNo.Core.Cryptography;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using Xunit;

namespace GalraNo.Core.Tests
{
    [Collection("Logger")]
    public class LoggingTests : IDisposable
    {
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "gc_log_" + Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            Logger.StopLogging();
            Logger.LevelSettings.EnableDefaultLevels();
            ExceptionHandler.ShowGUI = true;
            if (Directory.Exists(m_Dir))
                Directory.Delete(m_Dir, true);
        }

        private static XElement[] Events(string path)
        {
            return XElement.Parse("<logfile>" + File.ReadAllText(path) + "</logfile>").Elements("event").ToArray();
        }

        [Fact]
        public void EncryptedXmlLogLineIsWrittenAndReadBack()
        {
            string path = Path.Combine(m_Dir, "Svc.log");
            using (var writer = new XLogWriter("Svc", path, Path.Combine(m_Dir, "Archive"), true))
            {
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("Svc", writer));
                Logger.StartLogging(InstanceMgr.ProcessInstance.LogWriter);
                Logger.Error("disk <full> & failing");
                Logger.Trace("not written: trace is off by default");
            }
            XElement e = Events(path).Single();
            Assert.Equal("ERR", e.Element("level").Value);
            Assert.Equal("true", e.Element("encrypted").Value);
            Assert.Equal("disk <full> & failing", NGEncrypt.DecryptAES(e.Element("message").Value, NGEncrypt.sNG_PASSWORD_KEY));
        }

        [Fact]
        public void MessagesGoToTheNamedTargetAndTheDefaultOtherwise()
        {
            string first = Path.Combine(m_Dir, "first.txt"), second = Path.Combine(m_Dir, "second.txt");
            Logger.StartLogging(new TextLogWriter("First", first));
            Logger.StartLogging(new TextLogWriter("Second", second));
            Logger.Info("Second", "to second");
            Logger.Info("Unknown", "to default");
            Assert.Equal("First", Logger.DefaultLogTarget);
            Assert.Contains("INF to default", File.ReadAllText(first));
            Assert.DoesNotContain("to second", File.ReadAllText(first));
            Assert.Contains("to second", File.ReadAllText(second));
        }

        [Fact]
        public void HandleExceptionLogsToTheTargetWithoutAWindowWhenShowGuiIsOff()
        {
            string path = Path.Combine(m_Dir, "errors.txt");
            Logger.StartLogging(new TextLogWriter("Errors", path));
            ExceptionHandler.ShowGUI = false;
            ExceptionHandler.HandleException(new InvalidOperationException("boom"), "Errors", "Saving");
            string text = File.ReadAllText(path);
            Assert.Contains("ERR Saving: System.InvalidOperationException: boom", text);
        }

        [Fact]
        public void FullLogIsMovedToTheArchiveAndOnlyTheNewestArchivesAreKept()
        {
            string path = Path.Combine(m_Dir, "Big.log"), archive = Path.Combine(m_Dir, "Archive");
            var writer = new XMLLogWriter("Big", path, archive, 1, false) { ArchiveFilesToKeep = 1 };
            string block = new string('x', 600 * 1024);
            for (int i = 0; i < 5; i++)
            {
                writer.WriteMessage(new QueueMsg(block));
                System.Threading.Thread.Sleep(5);
            }
            Assert.Single(Directory.GetFiles(archive));
            Assert.True(new FileInfo(path).Length < 2 * 1024 * 1024);
        }
    }
}
