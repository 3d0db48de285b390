using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Xunit;

// Windows of different test classes must not be open at once: Mono's WinForms keeps one display connection.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GalraNo.Hie.DiscreteUI.Tests
{
    /// <summary>
    /// Runs a call that opens modal windows on its own STA thread and acts on each open window as a
    /// person would: every 100 ms each visible form is handed to the step, which reads, clicks or closes.
    /// </summary>
    internal static class UiDriver
    {
        public static void Run(Action call, Action<Form> step, int timeoutMs = 60000)
        {
            Exception error = null;
            var thread = new Thread(() =>
            {
                var timer = new System.Windows.Forms.Timer { Interval = 100 };
                timer.Tick += (s, e) =>
                {
                    foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
                    {
                        Form f = form;
                        if (f.Visible && f.IsHandleCreated)
                            f.BeginInvoke((MethodInvoker)(() => { if (!f.IsDisposed && f.Visible) step(f); }));
                    }
                };
                timer.Start();
                try
                {
                    call();
                }
                catch (Exception ex)
                {
                    error = ex;
                }
                finally
                {
                    timer.Stop();
                    timer.Dispose();
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            if (!thread.Join(timeoutMs)) throw new TimeoutException("The windows did not close in time.");
            if (error != null) throw new Exception("The call failed: " + error.Message, error);
        }

        /// <summary>Every control under a parent, depth first.</summary>
        public static IEnumerable<Control> All(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                yield return child;
                foreach (Control grandChild in All(child)) yield return grandChild;
            }
        }

        /// <summary>The caption and text of a message box (Mono shows it as a form that draws its text), else null.</summary>
        public static string MessageText(Form form)
        {
            var field = form.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
            return field == null ? null : form.Text + ": " + field.GetValue(form);
        }
    }
}
