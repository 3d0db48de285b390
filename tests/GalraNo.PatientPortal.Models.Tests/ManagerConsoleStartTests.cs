using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using GalraNo.CommService.Manager;
using GalraNo.GaldaRel.UI;
using Xunit;

namespace GalraNo.PatientPortal.Models.Tests
{
    // The communication-service manager console (063) as the program starts (Program.Main), in an application domain
    // of its own with the console's own configuration (GalraNo.GaldaRel.UI.exe.config: the relay and the queue
    // processor as its services): the start looks the services up and connects to the relay before the main form
    // opens. Mono has no Windows service manager, so the look-up fails and the start goes no further; the Services
    // view then lists no service.
    public class ManagerConsoleStartTests
    {
        public class ConsoleStart : MarshalByRefObject
        {
            /// <summary>
            /// Runs the program on a UI thread of its own; each message box is noted and closed; once the main form is
            /// shown, the Services view is chosen and the form closed. Returns the messages shown before the main form,
            /// the marker "|", the messages shown after it, and the number of services listed.
            /// </summary>
            public string[] Run()
            {
                var shown = new List<string>();
                int listed = -1;
                bool chosen = false;
                var thread = new Thread(() =>
                {
                    var timer = new System.Windows.Forms.Timer { Interval = 100 };
                    timer.Tick += delegate
                    {
                        foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
                        {
                            FieldInfo text = form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                            if (text != null)
                            {
                                shown.Add((string)text.GetValue(form));
                                form.Close();
                            }
                            else if (form is frmMain && form.Visible && !chosen)
                            {
                                // Chosen outside the timer, which goes on closing the messages the view shows.
                                chosen = true;
                                shown.Add("|");
                                frmMain main = (frmMain)form;
                                main.BeginInvoke((MethodInvoker)delegate
                                {
                                    main.ShowView(0);
                                    listed = main.CurrentView.Controls.OfType<ListView>().Single().Items.Count;
                                    main.Close();
                                });
                            }
                        }
                    };
                    timer.Start();
                    Program.Main();
                    timer.Stop();
                });
                thread.SetApartmentState(ApartmentState.STA);
                thread.IsBackground = true;
                thread.Start();
                Assert.True(thread.Join(60000), "the console did not close");
                shown.Add(listed.ToString());
                return shown.ToArray();
            }
        }

        [Fact]
        public void ConsoleStartLooksTheServicesUpAndTheServicesViewListsNone()
        {
            string bin = AppDomain.CurrentDomain.BaseDirectory;
            AppDomain domain = AppDomain.CreateDomain("console", null,
                new AppDomainSetup { ApplicationBase = bin, ConfigurationFile = Path.Combine(bin, "GalraNo.GaldaRel.UI.exe.config") });
            try
            {
                var start = (ConsoleStart)domain.CreateInstanceAndUnwrap(typeof(ConsoleStart).Assembly.FullName, typeof(ConsoleStart).FullName);
                string[] result = start.Run();
                int marker = Array.IndexOf(result, "|");
                // The start's look-up of the services reaches Mono's service manager, which is not implemented.
                Assert.True(marker > 0, "the start looked no service up");
                Assert.Equal("The method or operation is not implemented.", result[0]);
                // The Services view shows the (empty) list the start made, with no message.
                Assert.Equal(new[] { "0" }, result.Skip(marker + 1).ToArray());
            }
            finally
            {
                AppDomain.Unload(domain);
            }
        }
    }
}
