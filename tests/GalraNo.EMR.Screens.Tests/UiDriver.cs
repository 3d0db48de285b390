using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;

namespace GalraNo.EMR.Screens.Tests
{
    /// <summary>
    /// Runs a call that opens modal windows on its own STA thread, and acts on each window as a person would:
    /// every 100 ms each open form is handed to <c>step</c>, which clicks, types or closes them.
    /// </summary>
    internal static class UiDriver
    {
        public static T Run<T>(Func<T> call, Action<Form> step, int timeoutMs = 20000)
        {
            T result = default(T);
            Exception error = null;
            var thread = new Thread(() =>
            {
                var timer = new System.Windows.Forms.Timer { Interval = 100 };
                timer.Tick += delegate
                {
                    // Each step is posted, so that a step which opens a modal window (a message box) does not
                    // hold up the timer: the next tick can then act on that window.
                    foreach (Form f in new List<Form>(EnumerateForms()))
                    {
                        Form form = f;
                        if (form.Visible && form.IsHandleCreated)
                            form.BeginInvoke((MethodInvoker)delegate
                            {
                                if (!form.IsDisposed && form.Visible)
                                    step(form);
                            });
                    }
                };
                timer.Start();
                try
                {
                    result = call();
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
            if (!thread.Join(timeoutMs))
                throw new TimeoutException("The windows did not close in time.");
            if (error != null)
                throw new Exception("The call failed: " + error.Message, error);
            return result;
        }

        private static IEnumerable<Form> EnumerateForms()
        {
            foreach (Form f in Application.OpenForms)
                yield return f;
        }

        public static Control Find(Control parent, string name)
        {
            Control[] found = parent.Controls.Find(name, true);
            return found.Length > 0 ? found[0] : null;
        }

        /// <summary>
        /// The caption and text of a window. Mono's message box paints its message itself, so that text is
        /// read from the field it keeps it in.
        /// </summary>
        public static string Text(Form form)
        {
            var parts = new List<string> { form.Text };
            var message = form.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            if (message != null)
                parts.Add((string)message.GetValue(form));
            foreach (Control c in form.Controls)
                parts.Add(c.Text);
            return string.Join(" | ", parts.ToArray());
        }
    }
}
