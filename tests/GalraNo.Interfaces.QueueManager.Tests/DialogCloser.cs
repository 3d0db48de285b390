using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.UI;

namespace GalraNo.Interfaces.QueueManager.Tests
{
    /// <summary>
    /// Closes the message boxes (and the program's notice boxes, InformationBox) a screen shows while a test drives it, on a timer of the test's own UI thread
    /// (the modal loop of a message box runs it), and keeps their texts.
    /// </summary>
    internal sealed class DialogCloser : IDisposable
    {
        private readonly Timer m_Timer = new Timer { Interval = 100 };
        public readonly List<string> Messages = new List<string>();

        public DialogCloser()
        {
            m_Timer.Tick += (s, e) => CloseMessageBoxes();
            m_Timer.Start();
        }

        private void CloseMessageBoxes()
        {
            foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
            {
                if (form.GetType().Name == "MessageBoxForm")
                {
                    FieldInfo text = form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                    Messages.Add(text != null ? (string)text.GetValue(form) : form.Text);
                    form.Close();
                }
                else if (form is InformationBox)
                {
                    Messages.Add(((InformationBox)form).Info);
                    form.Close();
                }
            }
        }

        public void Dispose()
        {
            m_Timer.Stop();
            m_Timer.Dispose();
        }
    }
}
