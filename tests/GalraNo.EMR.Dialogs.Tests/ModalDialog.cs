using System;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Tests
{
    /// <summary>
    /// Acts on a modal dialog (by its class name) once it shows, from a timer of the dialog's own message loop. A
    /// second timer closes every window still open ten seconds later (the dialog, a message box over it), so that no
    /// test waits; it stops when the dialog closes.
    /// </summary>
    internal static class ModalDialog
    {
        public static void OnShown(string dialog, Action<Form> act)
        {
            var timer = new Timer { Interval = 200 };
            var watchdog = new Timer { Interval = 10000 };
            timer.Tick += (s, e) =>
            {
                Form form = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Visible && f.GetType().Name == dialog);
                if (form != null && Application.OpenForms.Count == 1)
                {
                    timer.Stop();
                    form.FormClosed += (f, c) => watchdog.Stop();
                    act(form);
                }
            };
            watchdog.Tick += (s, e) =>
            {
                watchdog.Stop();
                timer.Stop();
                foreach (Form open in Application.OpenForms.Cast<Form>().Reverse().ToList())
                    open.Close();
            };
            timer.Start();
            watchdog.Start();
        }
    }
}
