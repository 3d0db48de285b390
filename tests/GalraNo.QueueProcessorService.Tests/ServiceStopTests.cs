using System;
using System.IO;
using System.Reflection;
using Xunit;

namespace GalraNo.QueueProcessorService.Tests
{
    // The queue-processor service (153) stopped as the service manager stops it (its OnStop).
    public class ServiceStopTests
    {
        [Fact]
        public void StoppingTheServiceLeavesAnotherProgramsFileInTheTempFolder()
        {
            string other = Path.Combine(Path.GetTempPath(), "qps-other-program-" + Guid.NewGuid().ToString("N") + ".tmp");
            File.WriteAllText(other, "another program's data");
            try
            {
                var service = new global::GalraNo.GaldaRel.QueueProcessorService.QueueProcessorService();
                typeof(global::GalraNo.GaldaRel.QueueProcessorService.QueueProcessorService).GetMethod("OnStop", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(service, null);

                Assert.True(File.Exists(other), "the service deleted another program's temp file");
            }
            finally
            {
                File.Delete(other);
            }
        }
    }
}
