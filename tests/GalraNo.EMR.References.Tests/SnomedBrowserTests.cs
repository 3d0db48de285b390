using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using GalraNo.WebService.SNOMED.Client.Common;
using GalraNo.WebService.SNOMED.Client.Search;
using Xunit;

namespace GalraNo.EMR.References.Tests
{
    /// <summary>The SNOMED server stand-in (stubs/SNOMEDServer) served by stubs/AspNetHost on 127.0.0.1:18246 (App.config).</summary>
    public sealed class SnomedServer : IDisposable
    {
        public const int Port = 18246;
        private readonly Process m_Process;

        public SnomedServer()
        {
            string here = AppDomain.CurrentDomain.BaseDirectory;
            string repo = Path.GetFullPath(Path.Combine(here, "..", "..", "..", "..", ".."));
            string root = Path.Combine(repo, "stubs", "SNOMEDServer");
            var start = new ProcessStartInfo("mono", string.Format("\"{0}\" --address 127.0.0.1 --port {1} --root \"{2}\"", Path.Combine(here, "AspNetHost.exe"), Port, root))
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            };
            m_Process = Process.Start(start);
            var said = new System.Text.StringBuilder();
            m_Process.OutputDataReceived += (s, e) => { lock (said) said.AppendLine(e.Data); };
            m_Process.ErrorDataReceived += (s, e) => { lock (said) said.AppendLine(e.Data); };
            m_Process.BeginOutputReadLine();
            m_Process.BeginErrorReadLine();
            for (int i = 0; i < 100; i++)
            {
                try
                {
                    using (new TcpClient("127.0.0.1", Port))
                        return;
                }
                catch (SocketException)
                {
                    Thread.Sleep(200);
                }
            }
            lock (said)
                throw new InvalidOperationException("The SNOMED server stand-in did not start: " + said);
        }

        public void Dispose()
        {
            try { m_Process.Kill(); } catch (InvalidOperationException) { }
            m_Process.Dispose();
        }
    }

    /// <summary>246: the SNOMED browser (WinForms: run under xvfb-run) searching and selecting concepts through its helper.</summary>
    public class SnomedBrowserTests : IClassFixture<SnomedServer>
    {
        private static T Field<T>(object form, string name)
        {
            return (T)form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        }

        private static void Call(object form, string name, params object[] args)
        {
            MethodInfo method = form.GetType().GetMethods(BindingFlags.Instance | BindingFlags.NonPublic)
                .First(m => m.Name == name && m.GetParameters().Length == args.Length);
            try
            {
                method.Invoke(form, args);
            }
            catch (TargetInvocationException e)
            {
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.InnerException).Throw();
            }
        }

        [Fact]
        public void Browser_SearchesShowsAndSelectsAConcept()
        {
            using (var browser = new DTSBrowserForm())
            {
                var criteria = Field<DTSSearchCriteriaForm>(browser, "_searchCriteriaForm");
                Field<ComboBox>(criteria, "_namespaceComboBox").SelectedItem = "SNOMED CT";
                Field<ComboBox>(criteria, "_searchEntryComboBox").Text = "diabetes";
                Call(criteria, "OnSearch", criteria, EventArgs.Empty);

                var results = Field<SearchResultsForm>(browser, "_searchResultsForm");
                Assert.Equal(new[] { "Diabetes mellitus", "Type 2 diabetes mellitus", "Type 1 diabetes mellitus" },
                    results.Results.Cast<ListViewItem>().Select(i => i.Text).ToArray());
                Assert.Equal("3 - Concept(s) Found", Field<GalraNo.Controls.Magic.Docking.Content>(browser, "_searchResultsContent").FullTitle);

                Call(browser, "OnConceptSelected", browser, 1, 44054006);
                Assert.Equal("Type 2 diabetes mellitus", Field<GalraNo.Controls.GradientLabel>(browser, "_conceptTitleLabel").Text);
                Assert.Equal("Diabetes mellitus", Field<ListView>(browser, "_superConceptsListView").Items[0].Text);
                ListViewItem site = Field<ListView>(browser, "_associationsListView").Items[0];
                Assert.Equal("Finding site", site.Text);
                Assert.Equal("Endocrine system structure", site.SubItems[1].Text);

                Call(browser, "OnConceptAdd", browser, 1, 44054006);
                Call(browser, "OnConceptAdd", browser, 1, 44054006);
                ConceptInfo selected = Assert.Single(browser.GetSelectedConcepts());
                Assert.Equal("44054006", selected.Code);
                Assert.Equal(new[] { "Type II diabetes mellitus", "Non-insulin dependent diabetes mellitus" }, selected.Synonyms.Select(s => s[0]).ToArray());
            }
        }

        [Fact]
        public void Search_ExactMatchAllNamespacesPropertyValuesAndCap()
        {
            var helper = new NGSServerHelper();

            Assert.Equal(new[] { "SNOMED CT", "Practice Extension" }, helper.GetAllAvailableNamespaces().Select(n => n[0]).ToArray());
            Assert.Equal(2, helper.GetNamespaceId("Practice Extension"));

            string[][] exact = helper.ConceptSearch("TYPE 2 DIABETES MELLITUS", -1, "", -1, true);
            Assert.Equal(new[] { "Type 2 diabetes mellitus", "44054006", "1" }, Assert.Single(exact));
            Assert.Equal(4, helper.ConceptSearch("diabet", -1, "", -1, false).Length);
            Assert.Equal("Hypertensive disorder", Assert.Single(helper.ConceptSearch("high blood", 1, "", -1, false))[0]);
            Assert.Equal("Hypertensive disorder", Assert.Single(helper.ConceptSearch("systemic arterial", 1, "Fully specified name", -1, false))[0]);
            Assert.Equal(2, helper.ConceptSearch("Current", 1, "Concept status", 2, true).Length);
        }

        [Fact]
        public void UnknownNamespaceOrConcept_IsRefusedOrAnsweredWithNothing()
        {
            var helper = new NGSServerHelper();

            Assert.Throws<ArgumentException>(() => helper.GetNamespaceId("ICD-10"));
            Assert.Null(helper.GetConceptInfo(44054006, 2));
            Assert.Empty(helper.ConceptSearch("diabetes", 3, "", -1, false));
        }
    }
}
