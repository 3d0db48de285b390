/*
 * Drives the scheduling controls, printing, attachment removal and a patient-origin check for the
 * communication form. The hour count, the time-unit box and the preset selection box each push a
 * date into m_SchdlTimePicker1, and each clears the other inputs so that only one source sets the
 * date at a time. Printing turns m_Message and the editor text into an XHTML string, loads it into
 * a reused WebBrowser and opens the print dialog once the page reports a title. The schedule
 * button stores the scheduled-item data on m_Message before the normal save runs.
 * CheckForPatientCommunication follows the parent chain, loading parents from the database when
 * needed, to find whether any message in it was sent by a patient.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using Infragistics.Win;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinGrid.MultiColumnCombo;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.ProviderServices;
using GalraNo.Util;
using Label = System.Windows.Forms.Label;
using ComboBox = System.Windows.Forms.ComboBox;
using ToolTip = System.Windows.Forms.ToolTip;
using TextBox = System.Windows.Forms.TextBox;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Input form for a new or existing communication.
    /// </summary>
    internal partial class frmCommunications : FormBase
    {
        #region NotifyCancel Functions

        private void m_SchdlNotifHours_ValueChanged(object sender, EventArgs e)
        {
            // A typed count replaces any preset choice. Clearing the preset box raises its
            // SelectedIndexChanged, which returns at once because nothing is selected.
            m_SchdlSelectionBox.SelectedIndex = -1;
            UpdateSchdlDateTime();
        }

        private void m_SchdlTimeUnitBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateSchdlDateTime();
        }

        private void m_SchdlSelectionBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Clearing the index from code lands here with a null item, so those calls do nothing.
            if (m_SchdlSelectionBox.SelectedItem == null)
            {
                return;
            }

            // The handler is detached while it changes the other controls, so any change they
            // cause cannot run it again. The finally block attaches it again even if parsing the
            // value throws.
            m_SchdlSelectionBox.SelectedIndexChanged -= m_SchdlSelectionBox_SelectedIndexChanged;
            try
            {
                int lNumHours;
                int lHrsFromComboBoxValue = int.Parse(m_SchdlSelectionBox.SelectedValue.ToString());

                // The selected value is divided by 4 with integer division. Traced: 2 gives 0, so
                // the date is 14 days ahead; 12 gives 3, so 3 months ahead; 48 gives 12, so one
                // year; 96 gives 24, so two years.
                lNumHours = lHrsFromComboBoxValue/4;
                switch (lNumHours)
                {
                    case 0:
                        // Only values 0 to 3 reach this case, because integer division by 4 gives
                        // 0 only for them.
                        m_SchdlTimePicker1.Value = DateTime.Now.AddDays((lHrsFromComboBoxValue*7));
                        break;
                    case 12:
                        m_SchdlTimePicker1.Value = DateTime.Now.AddYears(1);
                        break;
                    case 24:
                        m_SchdlTimePicker1.Value = DateTime.Now.AddYears(2);
                        break;
                    default:
                        m_SchdlTimePicker1.Value = System.DateTime.Now.AddMonths(lNumHours);
                        break;
                }
            }
            finally
            {
                // Clear selection index for other control so that controls don't conflict.
                m_SchdlTimeUnitBox.SelectedIndex = -1;
                // The unit box is cleared before the count is reset to 0. UpdateSchdlDateTime
                // therefore returns early if the reset raises a change, and the date chosen above
                // stays in the picker.
                m_SchdlSelectionBox.SelectedIndexChanged += m_SchdlSelectionBox_SelectedIndexChanged;
                m_SchdlNotifHours.Value = 0;
            }
        }

        /// <summary>
        /// Sets the hour and notification values when the time is not a term.
        /// </summary>
        private void UpdateSchdlTimeUnits()
        {
            // Works out the whole days between now and the picked date and shows them as a count
            // of Days. TimeSpan.Days drops any part of a day, so 36 hours ahead gives 1, and a
            // past date gives a negative count.
            DateTime lSelectedDate = m_SchdlTimePicker1.Value;
            DateTime lCurrentDate = DateTime.Now;

            TimeSpan timeSpan = lSelectedDate.Subtract(lCurrentDate);

            m_SchdlNotifHours.Value = timeSpan.Days;

            // Choosing "Days" can raise the unit box's change event. That recomputes the picker
            // from the current time plus the whole days, which drops the part of a day.
            m_SchdlTimeUnitBox.SelectedItem = "Days";
        }

        private void UpdateSchdlDateTime()
        {
            // Needs both a count and a unit before it does anything, so clearing either control
            // leaves the picker as it is.
            if (string.IsNullOrEmpty(m_SchdlNotifHours.Text) || m_SchdlTimeUnitBox.SelectedItem == null)
                return;

            m_SchdlSelectionBox.SelectedIndex = -1;

            // The picker date is always counted from the current time, not from the date it showed
            // before. For example, 3 with "Weeks" gives today plus 21 days. A unit text that no
            // case matches leaves the date unchanged.
            int lnums = Convert.ToInt32(m_SchdlNotifHours.Value);

            switch (m_SchdlTimeUnitBox.SelectedItem.ToString())
            {
                case "Hours":
                    m_SchdlTimePicker1.Value = DateTime.Now.AddHours(lnums);
                    break;

                case "Days":
                    m_SchdlTimePicker1.Value = DateTime.Now.AddDays(lnums);
                    break;

                case "Weeks":
                    m_SchdlTimePicker1.Value = DateTime.Now.AddDays(lnums * 7);
                    break;

                case "Months":
                    m_SchdlTimePicker1.Value = DateTime.Now.AddMonths(lnums);
                    break;
            }
        }
        #endregion

        private void m_SchdlCheck_CheckedChanged(object sender, EventArgs e)
        {
            // The box has already changed, so the setter only brings the dependent controls into
            // line with it.
            ScheduledMsgMode = m_SchdlCheck.Checked;
        }

        private bool ScheduledMsgMode
        {
            // The getter reads the checkbox and the setter never changes it. Setting the property
            // changes only which controls are enabled and which button is visible.
            get { return m_SchdlCheck.Checked; }
            set
            {
                m_ScheduleBox.Enabled = m_SchdlSelectionBox.Enabled = m_SchdlTimePicker1.Enabled = value;
                // Send and Schedule are never visible together: scheduled mode shows only the
                // Schedule button.
                m_btnSendAndCharts.Visible = !value;
                m_btnSchedule.Visible = value;
            }
        }

        private void m_btnSchedule_Click(object sender, EventArgs e)
        {
            // The scheduled-item data must be on m_Message before the save runs, so that the save
            // includes it.
            m_Message.AddScheduledItemEnvData();

            m_btnSave_Click(sender, e);
            // The dirty flag is cleared after saving and before Close, so the form is not seen as
            // having unsaved changes when it closes.
            IsDirty = false;
            Close();
        }

        /// <summary>
        /// Recipient Patient ID, when this form is opened to send a communication to a specific patient then that patient's
        /// guid is set in this property.
        /// </summary>
        public string PresetRecipient
        {
            get { return m_presetPatRecipientId; }
            set { m_presetPatRecipientId = value; }
        }

        /// <summary>
        /// Open in scheduled mode
        /// </summary>
        public bool OpenInScheduledMode
        {
            get { return m_openInScheduledMode; }
            set { m_openInScheduledMode = value; }
        }

        /// <summary>
        /// Opening the calendar drops any preset choice, so a hand-picked date is not tied to a
        /// preset entry.
        /// </summary>
        private void m_SchdlTimePicker1_DropDown(object sender, EventArgs e)
        {
            if (m_SchdlSelectionBox.SelectedItem != null)
                m_SchdlSelectionBox.SelectedIndex = -1;
        }

        private void m_SchdlTimePicker1_ValueChanged(object sender, EventArgs e)
        {
            IsDirty = true;
        }

        private void m_mnuPrint_Click(object sender, EventArgs e)
        {
            try
            {
                // The page is built in memory. The XML declaration is left out so the text can be
                // given straight to the browser as its document.
                TextWriter buffer = new StringWriter();
                XmlWriterSettings settings = new XmlWriterSettings();
                settings.OmitXmlDeclaration = true;
                settings.Indent = true;

                XmlWriter xmlWriter = XmlWriter.Create(buffer, settings);

                WriteHTML(xmlWriter);
                xmlWriter.Flush();

                // One browser control is created on the first print and reused for later prints.
                if (m_IE == null)
                    m_IE = new WebBrowser();

                m_IE.Navigate(string.Empty);

                // The handler is attached before DocumentText is set, so the Navigated event
                // raised by loading the text reaches it.
                m_IE.Navigated += m_IE_Navigated;
                m_IE.DocumentText = buffer.ToString();
            }
            catch (Exception ex)
            {
                // The handler's GUI flag is forced on for this error so the user sees it, and then
                // set back to its previous value.
                bool showGui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = showGui;
            }
        }

        /// <summary>
        /// Navigated can be raised before the generated page is in place. WriteHTML puts the user's
        /// name in the title, so a non-empty DocumentTitle is taken as the sign that the page has
        /// loaded.
        /// </summary>
        private void m_IE_Navigated(object sender, WebBrowserNavigatedEventArgs e)
        {
            try
            {
                // a very brute way of determining whether the HTML has loaded
                if (!string.IsNullOrEmpty(m_IE.DocumentTitle))
                {
                    // remove the print handler
                    m_IE.Navigated -= m_IE_Navigated;
                    // print
                    ((WebBrowser)sender).ShowPrintDialog();
                }
            }
            catch (Exception ex)
            {
                // Errors while printing are handled with the GUI flag set to off.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Disable the buttons for attachments if no attachments present
        /// </summary>
        private void DisableAttachmentsButton()
        {
            // This method only disables the delete button; nothing here enables it again.
            if (m_grdAttachments.RowCount == 0)
            {
                m_btnDeleteAttachments.Enabled = false;
            }
        }

        /// <summary>
        /// Write out the current CM as an HTML page
        /// </summary>
        private void WriteHTML(XmlWriter html)
        {
            try
            {
                html.WriteStartElement("html");
                // head
                html.WriteStartElement("head");
                // The page title is the current user's name. m_IE_Navigated relies on it being
                // non-empty to know the page has loaded.
                html.WriteElementString("title", Session.User.Name);
                html.WriteStartElement("style");
                html.WriteString("body {");
                html.WriteString("font-family: Arial; font-size: xx-small");
                html.WriteString("}\n");
                html.WriteString("table {");
                html.WriteString("font-family: Arial; font-size: xx-small");
                html.WriteString("}");
                html.WriteEndElement(); //style
                html.WriteEndElement(); //head

                html.WriteStartElement("body");
                html.WriteStartElement("p");
                //email header
                html.WriteStartElement("div");
                // The header is a two-column table. Each row pairs a bold label cell 20% wide with
                // a value cell 80% wide.
                html.WriteAttributeString("style", "font-weight: bold; font-size: x-small");
                //table starts, 
                html.WriteStartElement("table");
                // from
                html.WriteStartElement("tr");
                // from title
                html.WriteStartElement("td");
                html.WriteAttributeString("style", "font-weight: bold; font-size: xx-small");
                html.WriteAttributeString("width", "20%");
                html.WriteString("From:");
                html.WriteEndElement();
                // from value
                html.WriteStartElement("td");
                html.WriteAttributeString("width", "80%");
                html.WriteString(m_Message.SenderName);
                html.WriteEndElement();
                html.WriteEndElement();
                // to
                html.WriteStartElement("tr");
                // to title
                html.WriteStartElement("td");
                html.WriteAttributeString("style", "font-weight: bold; font-size: xx-small");
                html.WriteAttributeString("width", "20%");
                html.WriteString("To:");
                html.WriteEndElement();
                // to value
                html.WriteStartElement("td");
                html.WriteAttributeString("width", "80%");
                StringBuilder sb = new StringBuilder();
                // Each recipient name is followed by ", ". TrimEnd then removes the trailing
                // separator, so names A and B give "A, B", and an empty list gives an empty cell.
                for (int i = 0; i < m_Message.ToList.Count; i++)
                {
                    sb.Append(m_Message.ToList[i].Name + ", ");
                }
                var toName = sb.ToString().TrimEnd(' ', ',');
                html.WriteString(toName);
                html.WriteEndElement();
                html.WriteEndElement();
                // subject
                html.WriteStartElement("tr");
                // subject title
                html.WriteStartElement("td");
                html.WriteAttributeString("style", "font-weight: bold; font-size: xx-small");
                html.WriteAttributeString("width", "20%");
                html.WriteString("Subject:");
                html.WriteEndElement();
                // subject value
                html.WriteStartElement("td");
                html.WriteAttributeString("width", "80%");
                html.WriteString(m_Message.Subject);
                html.WriteEndElement();
                html.WriteEndElement();
                // sent
                html.WriteStartElement("tr");
                // sent title
                html.WriteStartElement("td");
                html.WriteAttributeString("style", "font-weight: bold; font-size: xx-small");
                html.WriteAttributeString("width", "20%");
                html.WriteString("Sent:");
                html.WriteEndElement();
                // sent value
                html.WriteStartElement("td");
                html.WriteAttributeString("width", "80%");
                html.WriteString(m_Message.SentWhen.ToString());
                html.WriteEndElement();
                html.WriteEndElement();
                // received
                html.WriteStartElement("tr");
                // received title
                html.WriteStartElement("td");
                html.WriteAttributeString("style", "font-weight: bold; font-size: xx-small");
                html.WriteAttributeString("width", "20%");
                html.WriteString("Received:");
                html.WriteEndElement();
                // received value
                html.WriteStartElement("td");
                html.WriteAttributeString("width", "80%");
                html.WriteString(m_Message.ReceivedWhen.ToString());
                html.WriteEndElement();
                html.WriteEndElement();
                html.WriteEndElement(); //table
                html.WriteEndElement(); //div
                html.WriteEndElement(); //p
                // body
                html.WriteStartElement("p");
                html.WriteStartElement("div");
                html.WriteAttributeString("style", "font-weight: normal; font-size: xx-small");
                // The editor text is split on '\n' and each piece is followed by a br element.
                // WriteString escapes markup characters, so the text prints as text rather than as
                // HTML.
                if (!string.IsNullOrEmpty(m_richTextEditor.Text))
                {
                    foreach (string l in m_richTextEditor.Text.Split('\n'))
                    {
                        html.WriteString(l);
                        html.WriteElementString("br", null);
                    }
                }
                html.WriteEndElement();
                html.WriteEndElement();
                html.WriteEndElement(); //body
                html.WriteEndElement(); //html
            }
            catch (Exception ex)
            {
                // If an error occurs partway through, it is handled with no GUI. The caller still
                // flushes and shows whatever was written up to that point.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// removes the selected items from the list, which removes them from the XML when the
        /// message is saved
        /// </summary>
        private void m_grdAttachments_KeyDown(object sender, KeyEventArgs e)
        {
            // Delete, Backspace and Space all remove the selected rows. Each row's Tag must hold
            // the GaldaRelCommAttachment it shows, or the cast throws.
            if (e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back || e.KeyCode == Keys.Space)
            {
                foreach (DataGridViewRow lSelectedRow in m_grdAttachments.SelectedRows)
                {
                    m_Message.Attachments.Remove((GaldaRelCommAttachment)lSelectedRow.Tag);
                }
                // The grid is rebuilt from m_Message, so the removed attachments disappear from
                // the form and are left out when the message is saved.
                MessageToForm(false);
            }
        }



        /// <summary>
        /// Returns true if this communication or any of its ancestors was sent by a patient.
        /// Anything that is not a GaldaRelCommunication, or a chain that ends with no patient
        /// sender, gives false.
        /// </summary>
        private bool CheckForPatientCommunication(object parent)
        {
            GaldaRelCommunication lComm = parent as GaldaRelCommunication;
            GaldaRelCommunication lParentComm = null;
            if (lComm != null)
            {
                if (lComm.SenderType == DeliveryAddressType.Patient) return true;
                lParentComm = lComm.Parent as GaldaRelCommunication;
                // If no parent object is attached but a ParentId is present, the parent is loaded
                // by id. The connection is only held while the constructor runs.
                if (lParentComm == null && !string.IsNullOrWhiteSpace(lComm.ParentId))
                {
                    using (ClientDatabaseConnection lClientConnection = new ClientDatabaseConnection())
                    {
                        lParentComm = new GaldaRelCommunication(lClientConnection, lComm.ParentId);
                    }
                }
                if (lParentComm == null) return false;
                // The check recurses one level per parent, so its depth equals the length of the
                // reply chain.
                return CheckForPatientCommunication(lParentComm);
            }

            return false;
        }

        protected override void Dispose(bool disposing)
        {
            // components is disposed only on an explicit Dispose call, and only if designer
            // components were created. The base class is always told to dispose.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

    }
}
