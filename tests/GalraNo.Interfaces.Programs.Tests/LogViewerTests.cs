using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using GalraNo.briraRa.Utilities.LogViewer;
using GalraNo.Core.Logging;
using GalraNo.iFX.Utilities.LogViewer;
using GalraNo.iFX.Utilities.LogViewer.LogViewer;
using GalraNo.iFX.Utilities.LogViewer.NGLogViewer;
using Infragistics.Win.UltraWinGrid;
using Xunit;

// Windows of different test classes must not be open at once: Mono's WinForms keeps one display connection.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GalraNo.Interfaces.Programs.Tests
{
    /// <summary>
    /// The log viewer (270) opens a log written by GalraNo.Core's XML log writer, its messages encrypted.
    /// </summary>
    public class LogViewerTests : IDisposable
    {
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "lv-" + Guid.NewGuid().ToString("N"));

        public LogViewerTests() { Directory.CreateDirectory(m_Dir); }

        public void Dispose() { try { Directory.Delete(m_Dir, true); } catch { } }

        private string WriteLog(params (LogLevel level, string text)[] entries)
        {
            string path = Path.Combine(m_Dir, "Agent.log");
            var writer = new XMLLogWriter("Agent", path, true);
            foreach (var e in entries)
            {
                writer.WriteMessage(new QueueMsg(e.text, e.level, null, null));
                Thread.Sleep(2);
            }
            writer.Dispose();
            return path;
        }

        /// <summary>Runs a call on an STA thread with a message loop around it, as a screen does.</summary>
        private static T OnScreen<T>(Func<T> call)
        {
            T result = default(T);
            Exception error = null;
            var thread = new Thread(() =>
            {
                try { result = call(); }
                catch (Exception ex) { error = ex; }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            Assert.True(thread.Join(60000), "the viewer did not return");
            if (error != null) throw new Exception(error.Message, error);
            return result;
        }

        private static T Find<T>(Control parent, string name) where T : Control
        {
            return (T)parent.Controls.Find(name, true).Single();
        }

        [Fact]
        public void LogViewerShowsTheDecryptedEntriesOfAnEncryptedLogNewestFirst()
        {
            string path = WriteLog((LogLevel.INF, "agent started"), (LogLevel.ERR, "lost connection, retrying"));
            Assert.DoesNotContain("agent started", File.ReadAllText(path));

            var rows = OnScreen(() =>
            {
                using (var form = new Form())
                {
                    var viewer = new LogViewerControl { Dock = DockStyle.Fill };
                    form.Controls.Add(viewer);
                    form.Show();
                    viewer.DisplayData(path);
                    Application.DoEvents();
                    var grid = Find<LogResultsControl>(viewer, "_fullLogControl").Grid;
                    return grid.Rows.Cast<DataGridViewRow>().Select(r => new object[] { r.Cells["level"].Value, r.Cells["message"].Value }).ToList();
                }
            });

            Assert.Equal(2, rows.Count);
            Assert.Equal(new object[] { LogLevel.ERR, "lost connection, retrying" }, rows[0]);
            Assert.Equal(new object[] { LogLevel.INF, "agent started" }, rows[1]);
        }

        [Fact]
        public void SearchByLevelAndWildcardMessageListsOnlyTheMatchingEntries()
        {
            string path = WriteLog((LogLevel.INF, "agent started"), (LogLevel.ERR, "lost connection"), (LogLevel.ERR, "disk full"));

            var found = OnScreen(() =>
            {
                using (var form = new Form())
                {
                    var viewer = new LogViewerControl { Dock = DockStyle.Fill };
                    form.Controls.Add(viewer);
                    form.Show();
                    viewer.DisplayData(path);
                    var filter = Find<LogFilterControl>(viewer, "_logFilterControl");
                    // What the filter control hands on when the user searches.
                    var search = (MulticastDelegate)typeof(LogFilterControl).GetField("SearchClickedEvent", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(filter);
                    search.DynamicInvoke(filter, new[]
                    {
                        new SearchCriteria("Level", null) { SelectedValue = "ERR" },
                        new SearchCriteria("Message", null) { SelectedValue = "lost*" }
                    });
                    var grid = Find<LogResultsControl>(viewer, "_searchResultsLogControl").Grid;
                    return grid.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["message"].Value).ToList();
                }
            });

            Assert.Equal(new[] { "lost connection" }, found);
        }

        [Fact]
        public void AFileThatIsNoLogIsRefused()
        {
            string path = Path.Combine(m_Dir, "notes.log");
            File.WriteAllText(path, "<event><message>unclosed");

            var error = OnScreen(() =>
            {
                using (var viewer = new LogViewerControl())
                    return Record.Exception(() => viewer.DisplayData(path));
            });

            Assert.Equal("Failed to display log information.", error.Message);
            Assert.Equal("Unable to parse the log file", error.InnerException.Message);
        }

        [Fact]
        public void GridViewerLoadsTheLogIntoItsGridAndEmptiesItForAMissingFile()
        {
            string path = WriteLog((LogLevel.WRN, "queue is slow"));

            var counts = OnScreen(() =>
            {
                using (var form = new Form())
                {
                    var viewer = new NGLogViewerBase { Dock = DockStyle.Fill };
                    form.Controls.Add(viewer);
                    form.Show();
                    viewer.Ulv_loadExternalFile(path);
                    var grid = Find<UltraGrid>(viewer, "fileDataUltraGrid");
                    var loaded = grid.Rows.Cast<UltraGridRow>().Select(r => r.Cells["logInfoLevel"].Text + " " + r.Cells["logMessage"].Text).ToList();
                    viewer.Ulv_loadExternalFile(Path.Combine(m_Dir, "gone.log"));
                    return Tuple.Create(loaded, grid.Rows.Count);
                }
            });

            Assert.Equal(new[] { "WRN queue is slow" }, counts.Item1);
            Assert.Equal(0, counts.Item2);
        }
    }
}
