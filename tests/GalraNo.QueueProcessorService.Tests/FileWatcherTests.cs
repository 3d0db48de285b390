using System.IO;
using System.Threading.Tasks;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.QueueProcessorService.Tests
{
    // The file watcher that a client processor enables for its incoming folder.
    public class FileWatcherTests
    {
        [Fact]
        public void ExtensionListEndingInSeparatorWatchesItsExtension()
        {
            DirectoryFileMonitor monitor = new DirectoryFileMonitor();

            Task<bool> add = Task.Run(() => monitor.NewFileEvent(Path.GetTempPath(), "xml|"));

            Assert.True(add.Wait(10000), "NewFileEvent did not return");
            Assert.True(add.Result);
            monitor.Kill();
        }
    }
}
