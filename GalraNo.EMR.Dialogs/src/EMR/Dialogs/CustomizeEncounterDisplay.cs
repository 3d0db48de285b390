/*
 * Modal dialog that lets the user choose which parts of an encounter's display text appear (date
 * with optional time, provider, location, remarks), how date, time and provider are formatted, and
 * in what order. The choice is stored as a '|'-separated format string. The caller passes the
 * current string to the constructor, shows the dialog, and reads CustomFormat and
 * DisplayBillableDate afterwards. On load, InitializeScreen fills the format lists from fixed
 * pattern arrays and works out the part order, then UpdateScreen reads the string back into
 * checkboxes and list selections. Each control change refreshes cached preview text through
 * UpdatelblSample, and OK rebuilds the string with BuildCustomFormatString, keeping the dialog
 * open when that yields nothing.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Data;
using System.Collections;
using GalraNo.Core.Configuration;
using GalraNo.EMR.Data;

namespace GalraNo.EMR.Dialogs
{
    public class CustomizeEncounterDisplay : Form
    {
        /// <summary>
        /// The format string being edited, for example "{Date}MM/dd/yyyy{Time}hh:mm tt
        /// Z|{Provider}fml|{Location}". It is read at load, overwritten by BuildCustomFormatString
        /// on OK and set to empty by Cancel, so CustomFormat reports the outcome.
        /// </summary>
        private string m_sCustomFormat;
        /// <summary>
        /// Fixed sample moment used only to render the preview entries in the date and time lists
        /// and the sample label, never the real encounter time.
        /// </summary>
        private ServerDateTime m_dtFormat = new ServerDateTime(new DateTime(2006, 3, 6, 14, 59, 0));
        /// <summary>
        /// Preview fragments cached by the list and checkbox handlers and joined by
        /// UpdatelblSample; they start empty until the first selection event fills them.
        /// </summary>
        private string m_sDate = "";
        private string m_sTime = "";
        private string m_sProvider = "";
        private string m_sLocation = "";
        private string m_sRemarks = "Remarks";
        /// <summary>
        /// Date patterns shown in lstDateFormats in this order; a list index maps straight to this
        /// array, and the pattern text itself is what gets saved after "{Date}". Reordering entries
        /// changes which pattern UpdateScreen finds first by prefix, since "MM/dd/yy" is a prefix
        /// of "MM/dd/yyyy".
        /// </summary>
        private string[] m_saDateFormats = new string[]{"MM/dd/yyyy",
                                               "MM-dd-yyyy",
                                               "MM.dd.yyyy",
                                               "MM/dd/yy",
                                               "MM-dd-yy",
                                               "MM.dd.yy",
                                               "M/d/yy",
                                               "M-d-yy",
                                               "M.d.yy",
                                               "yyyy/MM/dd",
                                               "yyyy-MM-dd",
                                               "yyyy.MM.dd",
                                               "yy/MM/dd",
                                               "yy-MM-dd",
                                               "yy.MM.dd",
                                               "yy/M/d",
                                               "yy-M-d",
                                               "yy.M.d"}; 

        /// <summary>
        /// Time patterns, index-aligned with lstTimeFormats; saved after "{Time}" and matched back
        /// by exact equality.
        /// </summary>
        private string[] m_saTimeFormats = new string[]{"hh:mm tt Z",
                                                "HH:mm Z"}; 

        /// <summary>
        /// Provider name patterns, rendered through NameFormatterEx against the placeholder name in
        /// m_NameData; index-aligned with lstProviderFormats and saved after "{Provider}", matched
        /// back by exact equality.
        /// </summary>
        private string[] m_saProviderFormats = new string[]{"F mmL D",
                                                "fl D",
                                                "fml",
                                                "L, f",
                                                "L, fm",
                                                "ffmmllD",
                                                "F L D",
                                                "d"}; 
        /// <summary>
        /// Current order of the four part tokens "{Date/Time}", "{Provider}", "{Location}" and
        /// "{Remarks}". lstDisplayOrder is always rebuilt from this list, so the list is the source
        /// of truth for both the preview and the saved order.
        /// </summary>
        ArrayList m_alDisplayOrder = new ArrayList();

        /// <summary>
        /// Placeholder name ("First", "Middle", "Last", ...) used only to render provider format
        /// previews.
        /// </summary>
        NameData m_NameData = new NameData();

        /// <summary>
        /// Takes the stored format string, which may be empty. If the ini setting Show_ProviderName
        /// under "Main Toolbar" is yes (compared case-insensitively, default "No") and the string
        /// has no "{Provider}" part, a provider part is appended. An empty string first becomes the
        /// default, so "" turns into "{Date}MM/dd/yyyy{Time}hh:mm tt Z|{Provider}". A bare
        /// "{Provider}" carries no pattern, so UpdateScreen checks Provider but keeps the first
        /// provider format selected.
        /// </summary>
        public CustomizeEncounterDisplay(string sCustomFormat)
        {
            try
            {
                InitializeComponent();
                m_sCustomFormat = sCustomFormat;
                
                string sParentString = ProfileWrapper.GetPrivateProfileString("Main Toolbar", "Show_ProviderName", "No", "ngconfig.ini");               
                if(string.Compare(sParentString, "YES", true) == 0)
                {
                    if (!m_sCustomFormat.Contains("{Provider}"))
                    {
                        if (m_sCustomFormat.Length == 0)
                        {
                            m_sCustomFormat = ENC_DISPLAY_DEFAULT;
                        }
                        m_sCustomFormat += "|{Provider}";
                    }
                }         
            }
            catch(Exception ex)
            {
                // A null format string throws on Contains when the setting is yes; that and any
                // other exception here is shown as a message box and the form still gets built.
                CatchHandler(ex, "CustomizeEncounterDisplay");
            }
        }

        /// <summary>
        /// Read by the caller after the dialog closes: the built string after OK, empty after
        /// Cancel.
        /// </summary>
        public string CustomFormat
        {
            get { return m_sCustomFormat; }
            set { m_sCustomFormat = value; }
        }

        /// <summary>
        /// Backing field for DisplayBillableDate; the caller sets it before showing to preselect a
        /// radio button, and OK writes the radio state back.
        /// </summary>
        private bool bDisplayBillableDate = false;

        public bool DisplayBillableDate
        {
            get { return bDisplayBillableDate; }
            set { bDisplayBillableDate = value; }
        }

        /// <summary>
        /// Default format: date as MM/dd/yyyy followed by time as "hh:mm tt Z", with no provider,
        /// location or remarks. Used when the incoming string is empty and by the Default button.
        /// </summary>
        public static string ENC_DISPLAY_DEFAULT = "{Date}MM/dd/yyyy{Time}hh:mm tt Z";

        /// <summary>
        /// Order matters: InitializeScreen must fill the lists and m_alDisplayOrder before
        /// UpdateScreen can select entries and reorder parts. An empty format string falls back to
        /// ENC_DISPLAY_DEFAULT for the checkboxes and selections.
        /// </summary>
        private void Form1_Load(object sender, EventArgs e)
        {
            try
            {
                InitializeScreen();

                if (m_sCustomFormat.Length == 0)
                {
                    UpdateScreen(ENC_DISPLAY_DEFAULT);
                }
                else
                {
                    UpdateScreen(m_sCustomFormat);
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "Form1_Load");
            }
        }

        private void InitializeScreen()
        {
            try
            {
                // The names here are placeholders so each provider pattern shows a recognisable
                // sample in the list.
                m_NameData.Clear();
                m_NameData.LastName = "Last";
                m_NameData.FirstName = "First";
                m_NameData.MiddleName = "Middle";
                m_NameData.Degree = "Degree";
                m_NameData.Description = "Description";

                // Each list entry shows the pattern applied to the sample moment, so the list
                // index equals the pattern's index in its array.
                for (int i = 0; i < m_saDateFormats.Length; i++)
                {
                    lstDateFormats.Items.Add(string.Format("{0:" + m_saDateFormats[i] + "}", m_dtFormat));
                }
                for (int i = 0; i < m_saTimeFormats.Length; i++)
                {
                    lstTimeFormats.Items.Add(string.Format("{0:" + m_saTimeFormats[i] + "}", m_dtFormat));
                }
                for (int i = 0; i < m_saProviderFormats.Length; i++)
                {
                    lstProviderFormats.Items.Add(string.Format(new NameFormatterEx(), "{0:" + m_saProviderFormats[i] + "}", m_NameData));
                }

                // Selecting index 0 raises each SelectedIndexChanged handler, which fills m_sDate,
                // m_sProvider and m_sTime; without this the preview fragments would stay empty
                // until the user clicks a list.
                lstDateFormats.SelectedIndex = 0;
                lstProviderFormats.SelectedIndex = 0;
                lstTimeFormats.SelectedIndex = 0;

                // Splitting "" yields one empty element, so an empty format matches no part and
                // every token is appended below in the default order.
                string[] saFormatElements = m_sCustomFormat.Split(new char[] { '|' });

                bool dateexits = false;
                bool provignore = false;
                bool locexits = false;
                bool remexits = false;

                // Parts present in the saved string take the first positions in their saved order.
                // For example, "{Location}|{Date}MM/dd/yy" gives Location, Date/Time, and then the
                // missing Provider and Remarks.
                for (int i = 0; i < saFormatElements.Length; i++)
                {
                    string sElement = saFormatElements[i];

                    if (sElement.StartsWith("{Date}"))
                    {
                        dateexits = true;
                        m_alDisplayOrder.Add("{Date/Time}");
                    }
                    else if (sElement.StartsWith("{Provider}"))
                    {
                        provignore = true;
                        m_alDisplayOrder.Add("{Provider}");
                    }
                    else if (sElement.StartsWith("{Location}"))
                    {
                        locexits = true;
                        m_alDisplayOrder.Add("{Location}");
                    }
                    else if (sElement.StartsWith("{Remarks}"))
                    {
                        remexits = true;
                        m_alDisplayOrder.Add("{Remarks}");
                    }
                }

                // Tokens absent from the string are appended in the fixed order Date/Time,
                // Provider, Location, Remarks, so all four can still be enabled and moved.
                if (!dateexits)
                    m_alDisplayOrder.Add("{Date/Time}");

                if (!provignore)
                    m_alDisplayOrder.Add("{Provider}");

                if (!locexits)
                    m_alDisplayOrder.Add("{Location}");

                if (!remexits)
                    m_alDisplayOrder.Add("{Remarks}");

                lstDisplayOrder.Items.Clear();
                lstDisplayOrder.Items.AddRange(m_alDisplayOrder.ToArray());

                // Encounter date is the default; the billable radio is chosen only when the caller
                // set DisplayBillableDate beforehand.
                rbEncounterDate.Checked = true;
                rbBillableDate.Checked = false;
                if (bDisplayBillableDate)
                {
                    rbEncounterDate.Checked = false;
                    rbBillableDate.Checked = true;
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "InitializeScreen");
            }
        }

        /// <summary>
        /// Every handler funnels exceptions here, so failures show as a warning box naming the
        /// method instead of propagating out of event handlers.
        /// </summary>
        private void CatchHandler(Exception eEx, string sFunction)
        {
            if (eEx == null)
            {
                DisplayMessage(sFunction + ": No Message");
            }
            else
            {
                string sMessage = eEx.Message;
                DisplayMessage(sFunction + "\n" + sMessage);
            }
        }

        private void DisplayMessage(string sMessage)
        {
            MessageBox.Show(sMessage, "GalraNo", MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// grpDate also contains chkTime and grpTime, so unchecking Date/Time disables the time
        /// controls too.
        /// </summary>
        private void ckDate_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                grpDate.Enabled = chkDate.Checked;
                UpdatelblSample();
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "ckDate_CheckedChanged");
            }
        }

        private void ckTime_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                grpTime.Enabled = chkTime.Checked;
                UpdatelblSample();
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "ckTime_CheckedChanged");
            }
        }

        private void ckProvider_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                grpProvider.Enabled = chkProvider.Checked;
                UpdatelblSample();
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "ckProvider_CheckedChanged");
            }
        }

        /// <summary>
        /// Location has no format list; the preview simply shows the checkbox caption ("Location").
        /// </summary>
        private void ckLocation_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                m_sLocation = chkLocation.Text;
                UpdatelblSample();
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "ckLocation_CheckedChanged");
            }
        }

        private void ckRemarks_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                m_sRemarks = chkRemarks.Text;
                UpdatelblSample();
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "ckRemarks_CheckedChanged");
            }
        }

        /// <summary>
        /// A cleared selection (-1) leaves the previous m_sDate in place. Otherwise the chosen
        /// pattern is rendered with the sample moment and the preview is refreshed.
        /// </summary>
        private void lbDateFormats_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                int iIndex = lstDateFormats.SelectedIndex;
                if (iIndex < 0 || iIndex > m_saDateFormats.Length)
                {
                    return;
                }

                m_sDate = string.Format("{0:" + m_saDateFormats[iIndex] + "}", m_dtFormat);

                UpdatelblSample();
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "lbDateFormats_SelectedIndexChanged");
            }
        }

        private void lbTimeFormats_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                int iIndex = lstTimeFormats.SelectedIndex;
                if (iIndex < 0 || iIndex > m_saTimeFormats.Length)
                {
                    return;
                }

                m_sTime = string.Format("{0:" + m_saTimeFormats[iIndex] + "}", m_dtFormat);

                UpdatelblSample();
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "lbTimeFormats_SelectedIndexChanged");
            }
        }

        private void lbProviderFormats_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                int iIndex = lstProviderFormats.SelectedIndex;
                if (iIndex < 0 || iIndex > m_saProviderFormats.Length)
                {
                    return;
                }

                m_sProvider = string.Format(new NameFormatterEx(), "{0:" + m_saProviderFormats[iIndex] + "}", m_NameData);

                UpdatelblSample();
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "lbProviderFormats_SelectedIndexChanged");
            }
        }

        /// <summary>
        /// Moves the selected part one slot left. For example, with [Date/Time, Provider, Location,
        /// Remarks] and Location selected (index 2), the result is [Date/Time, Location, Provider,
        /// Remarks] with index 1 selected. Nothing happens with no selection or at the first slot.
        /// </summary>
        private void btnMoveLeft_Click(object sender, EventArgs e)
        {
            try
            {
                int iIndex = lstDisplayOrder.SelectedIndex;
                if (iIndex == -1)
                {
                    return;
                }
                if (iIndex < 1)
                {
                    return;
                }
                string sSaveValue = lstDisplayOrder.Items[iIndex].ToString();
                m_alDisplayOrder.RemoveAt(iIndex);

                // The assignment inside the call both passes the new position and updates iIndex,
                // so the moved item is reselected below and repeated clicks keep moving it.
                m_alDisplayOrder.Insert(iIndex = iIndex - 1, sSaveValue);

                // The listbox is rebuilt wholesale from m_alDisplayOrder so the two never drift
                // apart.
                lstDisplayOrder.Items.Clear();
                lstDisplayOrder.Items.AddRange(m_alDisplayOrder.ToArray());
                lstDisplayOrder.SelectedIndex = iIndex;

                UpdatelblSample();
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "btnMoveLeft_Click");
            }
        }

        /// <summary>
        /// Mirror of btnMoveLeft_Click: swaps the selected part with its right neighbour and does
        /// nothing at the last slot.
        /// </summary>
        private void btnMoveRight_Click(object sender, EventArgs e)
        {
            try
            {
                int iIndex = lstDisplayOrder.SelectedIndex;
                if (iIndex == -1)
                {
                    return;
                }
                if (iIndex >= lstDisplayOrder.Items.Count - 1)
                {
                    return;
                }
                string sSaveValue = lstDisplayOrder.Items[iIndex].ToString();
                m_alDisplayOrder.RemoveAt(iIndex);
                m_alDisplayOrder.Insert(iIndex = iIndex + 1, sSaveValue);

                lstDisplayOrder.Items.Clear();
                lstDisplayOrder.Items.AddRange(m_alDisplayOrder.ToArray());
                lstDisplayOrder.SelectedIndex = iIndex;

                UpdatelblSample();
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "btnMoveRight_Click");
            }
        }

        /// <summary>
        /// Rebuilds the sample label by walking m_alDisplayOrder and adding a space-prefixed
        /// fragment for each checked part, then trimming. Time appears only inside the Date/Time
        /// slot and only when both boxes are checked, so a time without a date never shows. For
        /// example, Date checked, Time unchecked and Provider checked gives the date text followed
        /// by the provider text.
        /// </summary>
        private void UpdatelblSample()
        {
            try
            {
                string sSampleDisplay = "";
                for (int i = 0; i < m_alDisplayOrder.Count; i++)
                {
                    if (m_alDisplayOrder[i].ToString() == "{Date/Time}" && chkDate.Checked)
                    {
                        sSampleDisplay += " " + m_sDate;
                        if (chkTime.Checked)
                        {
                            sSampleDisplay += " " + m_sTime;
                        }
                    }
                    else if (m_alDisplayOrder[i].ToString() == "{Provider}" && chkProvider.Checked)
                    {
                        sSampleDisplay += " " + m_sProvider;
                    }
                    else if (m_alDisplayOrder[i].ToString() == "{Location}" && chkLocation.Checked)
                    {
                        sSampleDisplay += " " + m_sLocation;
                    }
                    else if (m_alDisplayOrder[i].ToString() == "{Remarks}" && chkRemarks.Checked)
                    {
                        // Remarks always previews as the literal word rather than a cached
                        // fragment.
                        sSampleDisplay += " Remarks";
                    }
                }

                // Trimming removes the leading space added before the first fragment, and yields
                // an empty label when no part is checked.
                sSampleDisplay = sSampleDisplay.Trim();
                lblSampleDisplay.Text = sSampleDisplay;
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "UpdatelblSample");
            }
        }

        /// <summary>
        /// btnOK carries DialogResult.OK, which WinForms sets before Click runs; resetting it to
        /// None when the built string is empty keeps the dialog open after the warning. The
        /// billable flag is stored before validation, so it is updated even when the dialog stays
        /// open.
        /// </summary>
        private void bnOK_Click(object sender, EventArgs e)
        {
            try
            {
                DisplayBillableDate = rbBillableDate.Checked;

                if (BuildCustomFormatString() == "")
                {
                    DialogResult = DialogResult.None;
                    return;
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "bnOK_Click");
            }   
        }

        /// <summary>
        /// Runs for the Cancel button and for Escape, since it is the form's CancelButton; the
        /// empty CustomFormat lets the caller tell a cancel from an OK.
        /// </summary>
        private void bnCancel_Click(object sender, EventArgs e)
        {
            m_sCustomFormat = "";
        }

        /// <summary>
        /// Resets to encounter date and reapplies the default string. Provider, Location and
        /// Remarks become unchecked because the default lacks them, while the current display order
        /// is otherwise kept.
        /// </summary>
        private void bnDefault_Click(object sender, EventArgs e)
        {
            try
            {
                rbEncounterDate.Checked = true;
                rbBillableDate.Checked = false;
                UpdateScreen(ENC_DISPLAY_DEFAULT);
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "bnDefault_Click");
            }
        }

        /// <summary>
        /// Writes the format string from the current order and checkboxes into m_sCustomFormat and
        /// returns it. Each checked part becomes one '|'-terminated element, for example
        /// "{Date}MM/dd/yyyy{Time}HH:mm Z|{Provider}fml|{Remarks}". A missing list selection shows
        /// a message and returns "" early.
        /// </summary>
        private string BuildCustomFormatString()
        {
            m_sCustomFormat = "";
            for (int i = 0; i < m_alDisplayOrder.Count; i++)
            {
                if (m_alDisplayOrder[i].ToString() == "{Date/Time}" && chkDate.Checked)
                {
                    int iTime = lstTimeFormats.SelectedIndex;
                    int iDate = lstDateFormats.SelectedIndex;
                    if (chkDate.Checked)
                    {
                        if (iDate < 0 || iDate > m_saDateFormats.Length)
                        {
                            DisplayMessage("No date format selected.\nPlease select a date format or uncheck the Date/Time checkbox.");
                            return "";
                        }
                    }
                    // Date and time share one element: "{Date}" plus the date pattern, optionally
                    // followed by "{Time}" plus the time pattern, which UpdateScreen later splits
                    // at the '}' of "{Time}".
                    m_sCustomFormat += "{Date}";
                    m_sCustomFormat += m_saDateFormats[iDate];
                    if (chkTime.Checked)
                    {
                        if (iTime < 0 || iTime > m_saTimeFormats.Length)
                        {
                            DisplayMessage("No time format selected.\nPlease select a time format or uncheck the Time checkbox.");
                            return "";
                        }
                        m_sCustomFormat += "{Time}";
                        m_sCustomFormat += m_saTimeFormats[iTime];
                    }
                    m_sCustomFormat += "|";
                }
                else if (m_alDisplayOrder[i].ToString() == "{Provider}" && chkProvider.Checked)
                {
                    // The token text itself ("{Provider}") is written, followed directly by the
                    // chosen name pattern, so "{Provider}" plus "L, f" becomes "{Provider}L, f".
                    m_sCustomFormat += m_alDisplayOrder[i].ToString();
                    int iProvider = lstProviderFormats.SelectedIndex;
                    if (iProvider < 0 || iProvider > m_saProviderFormats.Length)
                    {
                        DisplayMessage("No provider format selected.\nPlease select a provider format or uncheck the Provider checkbox.");
                        return "";
                    }
                    m_sCustomFormat += m_saProviderFormats[iProvider];
                    m_sCustomFormat += "|";
                }
                else if (m_alDisplayOrder[i].ToString() == "{Location}" && chkLocation.Checked)
                {
                    // Location and Remarks carry no pattern; only their token is saved.
                    m_sCustomFormat += m_alDisplayOrder[i].ToString();
                    m_sCustomFormat += "|";
                }
                else if (m_alDisplayOrder[i].ToString() == "{Remarks}" && chkRemarks.Checked)
                {
                    m_sCustomFormat += m_alDisplayOrder[i].ToString();
                    m_sCustomFormat += "|";
                }
            }

            // Removes the separator left after the last element.
            m_sCustomFormat = m_sCustomFormat.TrimEnd(new char[] { '|' });

            // An empty result means no part was checked; the caller (bnOK_Click) relies on the ""
            // return to keep the dialog open.
            if (m_sCustomFormat == "")
            {
                DisplayMessage("No options selected.\nPlease select an option before closing the screen.");
            }

            return m_sCustomFormat;
        }

        /// <summary>
        /// Applies a format string to the controls in two passes: first it moves each part found in
        /// the string to the slot matching its position there, then it checks the boxes and selects
        /// the list entries the string names. Parts not in the string stay unchecked and keep their
        /// relative order after the named ones.
        /// </summary>
        private void UpdateScreen(string sCustomFormat)
        {
            // Clearing all boxes first ensures parts missing from the string end up unchecked;
            // each change raises its CheckedChanged handler, which disables groups and refreshes
            // the preview.
            chkDate.Checked = false;
            chkTime.Checked = false;
            chkProvider.Checked = false;
            chkLocation.Checked = false;
            chkRemarks.Checked = false;

            //Set display order.
            string[] saFormatElements = sCustomFormat.Split(new char[] { '|' });
            // Each found token is removed and reinserted at index i. For example, "{Provider}fl
            // D|{Date}MM/dd/yy" applied to [Date/Time, Provider, Location, Remarks] gives
            // [Provider, Date/Time, Location, Remarks] after i=0, and i=1 reinserts Date/Time at
            // slot 1, leaving that order.
            for (int i = 0; i < saFormatElements.Length; i++)
            {
                string sElement = saFormatElements[i];

                if (sElement.StartsWith("{Date}"))
                {
                    for (int j = 0; j < m_alDisplayOrder.Count; j++)
                    {
                        if (m_alDisplayOrder[j].ToString() == "{Date/Time}")
                        {
                            m_alDisplayOrder.RemoveAt(j);
                        }
                    }
                    m_alDisplayOrder.Insert(i, "{Date/Time}");
                }
                if (sElement.StartsWith("{Provider}"))
                {
                    for (int j = 0; j < m_alDisplayOrder.Count; j++)
                    {
                        if (m_alDisplayOrder[j].ToString() == "{Provider}")
                        {
                            m_alDisplayOrder.RemoveAt(j);
                        }
                    }
                    m_alDisplayOrder.Insert(i, "{Provider}");
                }
                if (sElement.StartsWith("{Location}"))
                {
                    for (int j = 0; j < m_alDisplayOrder.Count; j++)
                    {
                        if (m_alDisplayOrder[j].ToString() == "{Location}")
                        {
                            m_alDisplayOrder.RemoveAt(j);
                        }
                    }
                    m_alDisplayOrder.Insert(i, "{Location}");
                }
                if (sElement.StartsWith("{Remarks}"))
                {
                    for (int j = 0; j < m_alDisplayOrder.Count; j++)
                    {
                        if (m_alDisplayOrder[j].ToString() == "{Remarks}")
                        {
                            m_alDisplayOrder.RemoveAt(j);
                        }
                    }
                    m_alDisplayOrder.Insert(i, "{Remarks}");
                }
            }
            lstDisplayOrder.Items.Clear();
            lstDisplayOrder.Items.AddRange(m_alDisplayOrder.ToArray());

            // The second pass checks each part's box and selects its pattern; if no pattern
            // matches, the list keeps its current selection.
            for (int i = 0; i < saFormatElements.Length; i++)
            {
                string sElement = saFormatElements[i];

                if (sElement.StartsWith("{Date}"))
                {
                    // Drops the "{Date}" prefix, leaving for example "MM/dd/yy{Time}HH:mm Z".
                    sElement = sElement.Substring(sElement.IndexOf('}') + 1);
                    chkDate.Checked = true;
                    for (int j = 0; j < lstDateFormats.Items.Count; j++)
                    {
                        // Prefix match because the remainder may still hold the time part; the
                        // first array entry that is a prefix wins. "MM/dd/yyyy..." matches index
                        // 0, while "MM/dd/yy{Time}..." fails index 0 and matches index 3.
                        if (sElement.StartsWith(m_saDateFormats[j].ToString()))
                        {
                            lstDateFormats.SelectedIndex = j;
                            break;
                        }
                    }
                    if (sElement.Contains("{Time}"))
                    {
                        // The next '}' is the one closing "{Time}", so what remains is exactly the
                        // time pattern, which is then compared by equality.
                        sElement = sElement.Substring(sElement.IndexOf('}') + 1);
                        chkTime.Checked = true;
                        for (int j = 0; j < lstTimeFormats.Items.Count; j++)
                        {
                            if (sElement == m_saTimeFormats[j].ToString())
                            {
                                lstTimeFormats.SelectedIndex = j;
                                break;
                            }
                        }
                    }
                }
                else if (sElement.StartsWith("{Provider}"))
                {
                    // The remainder after "{Provider}" must equal a pattern exactly; a bare
                    // "{Provider}" leaves "" and selects nothing new.
                    sElement = sElement.Substring(sElement.IndexOf('}') + 1);
                    chkProvider.Checked = true;
                    for (int j = 0; j < lstProviderFormats.Items.Count; j++)
                    {
                        if (sElement == m_saProviderFormats[j].ToString())
                        {
                            lstProviderFormats.SelectedIndex = j;
                            break;
                        }
                    }
                }
                else if (sElement.StartsWith("{Location}"))
                {
                    chkLocation.Checked = true;
                }
                else if (sElement.StartsWith("{Remarks}"))
                {
                    chkRemarks.Checked = true;
                }
            }

            // Refreshes the preview once more after all boxes and selections are set, since the
            // handlers fired with partially applied state.
            UpdatelblSample();
        }

        /// <summary>
        /// Designer-created controls; the date, time and provider groups start disabled and are
        /// enabled only through their checkboxes.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.CheckBox chkDate;
        private System.Windows.Forms.GroupBox grpDate;
        private System.Windows.Forms.ListBox lstDateFormats;
        private System.Windows.Forms.CheckBox chkTime;
        private System.Windows.Forms.GroupBox grpTime;
        private System.Windows.Forms.ListBox lstTimeFormats;
        private System.Windows.Forms.CheckBox chkProvider;
        private System.Windows.Forms.GroupBox grpProvider;
        private System.Windows.Forms.ListBox lstProviderFormats;
        private System.Windows.Forms.CheckBox chkLocation;
        private System.Windows.Forms.CheckBox chkRemarks;
        private System.Windows.Forms.GroupBox grpDisplayOrder;
        private System.Windows.Forms.ListBox lstDisplayOrder;
        private System.Windows.Forms.Button btnMoveLeft;
        private System.Windows.Forms.Button btnMoveRight;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnDefault;
        private System.Windows.Forms.Label lblSample;
        private System.Windows.Forms.Label lblSampleDisplay;
        private System.Windows.Forms.RadioButton rbBillableDate;
        private System.Windows.Forms.RadioButton rbEncounterDate;
        private System.Windows.Forms.Panel panel1;

        /// <summary>
        /// Standard designer disposal of the components container, followed by the base Form
        /// cleanup.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. lstDisplayOrder is a one-row multi-column list (column width 95), so
        /// the parts sit side by side and are reordered with the "&lt;" and "&gt;" buttons. chkTime
        /// and grpTime sit inside grpDate. OK and Cancel are the Accept and Cancel buttons, and
        /// Load is wired to Form1_Load, which performs the initial fill.
        /// </summary>
        private void InitializeComponent()
        {
            this.lblSample = new System.Windows.Forms.Label();
            this.lblSampleDisplay = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.grpDisplayOrder = new System.Windows.Forms.GroupBox();
            this.lstDisplayOrder = new System.Windows.Forms.ListBox();
            this.btnMoveLeft = new System.Windows.Forms.Button();
            this.btnMoveRight = new System.Windows.Forms.Button();
            this.chkRemarks = new System.Windows.Forms.CheckBox();
            this.grpProvider = new System.Windows.Forms.GroupBox();
            this.lstProviderFormats = new System.Windows.Forms.ListBox();
            this.grpDate = new System.Windows.Forms.GroupBox();
            this.rbBillableDate = new System.Windows.Forms.RadioButton();
            this.lstDateFormats = new System.Windows.Forms.ListBox();
            this.rbEncounterDate = new System.Windows.Forms.RadioButton();
            this.chkTime = new System.Windows.Forms.CheckBox();
            this.grpTime = new System.Windows.Forms.GroupBox();
            this.lstTimeFormats = new System.Windows.Forms.ListBox();
            this.chkDate = new System.Windows.Forms.CheckBox();
            this.chkProvider = new System.Windows.Forms.CheckBox();
            this.chkLocation = new System.Windows.Forms.CheckBox();
            this.btnDefault = new System.Windows.Forms.Button();
            this.panel1 = new System.Windows.Forms.Panel();
            this.grpDisplayOrder.SuspendLayout();
            this.grpProvider.SuspendLayout();
            this.grpDate.SuspendLayout();
            this.grpTime.SuspendLayout();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblSample
            // 
            this.lblSample.AutoSize = true;
            this.lblSample.Location = new System.Drawing.Point(6, 3);
            this.lblSample.Name = "lblSample";
            this.lblSample.Size = new System.Drawing.Size(80, 13);
            this.lblSample.TabIndex = 0;
            this.lblSample.Text = "Sample display:";
            // 
            // lblSampleDisplay
            // 
            this.lblSampleDisplay.AutoSize = true;
            this.lblSampleDisplay.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblSampleDisplay.Location = new System.Drawing.Point(6, 22);
            this.lblSampleDisplay.Name = "lblSampleDisplay";
            this.lblSampleDisplay.Size = new System.Drawing.Size(215, 18);
            this.lblSampleDisplay.TabIndex = 1;
            this.lblSampleDisplay.Text = "11/07/2006 Provider Location";
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(267, 379);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(86, 27);
            this.btnOK.TabIndex = 8;
            this.btnOK.Text = "&OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.bnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(359, 379);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(86, 27);
            this.btnCancel.TabIndex = 9;
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.bnCancel_Click);
            // 
            // grpDisplayOrder
            // 
            this.grpDisplayOrder.Controls.Add(this.lstDisplayOrder);
            this.grpDisplayOrder.Controls.Add(this.btnMoveLeft);
            this.grpDisplayOrder.Controls.Add(this.btnMoveRight);
            this.grpDisplayOrder.ForeColor = System.Drawing.SystemColors.ControlText;
            this.grpDisplayOrder.Location = new System.Drawing.Point(12, 235);
            this.grpDisplayOrder.Name = "grpDisplayOrder";
            this.grpDisplayOrder.Size = new System.Drawing.Size(433, 80);
            this.grpDisplayOrder.TabIndex = 6;
            this.grpDisplayOrder.TabStop = false;
            this.grpDisplayOrder.Text = "Display Order";
            // 
            // lstDisplayOrder
            // 
            this.lstDisplayOrder.ColumnWidth = 95;
            this.lstDisplayOrder.FormattingEnabled = true;
            this.lstDisplayOrder.Location = new System.Drawing.Point(5, 19);
            this.lstDisplayOrder.MultiColumn = true;
            this.lstDisplayOrder.Name = "lstDisplayOrder";
            this.lstDisplayOrder.Size = new System.Drawing.Size(421, 17);
            this.lstDisplayOrder.TabIndex = 2;
            // 
            // btnMoveLeft
            // 
            this.btnMoveLeft.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.btnMoveLeft.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnMoveLeft.Location = new System.Drawing.Point(5, 42);
            this.btnMoveLeft.Name = "btnMoveLeft";
            this.btnMoveLeft.Size = new System.Drawing.Size(203, 27);
            this.btnMoveLeft.TabIndex = 3;
            this.btnMoveLeft.Text = "<";
            this.btnMoveLeft.UseVisualStyleBackColor = true;
            this.btnMoveLeft.Click += new System.EventHandler(this.btnMoveLeft_Click);
            // 
            // btnMoveRight
            // 
            this.btnMoveRight.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.btnMoveRight.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnMoveRight.Location = new System.Drawing.Point(223, 42);
            this.btnMoveRight.Name = "btnMoveRight";
            this.btnMoveRight.Size = new System.Drawing.Size(203, 27);
            this.btnMoveRight.TabIndex = 4;
            this.btnMoveRight.Text = ">";
            this.btnMoveRight.UseVisualStyleBackColor = true;
            this.btnMoveRight.Click += new System.EventHandler(this.btnMoveRight_Click);
            // 
            // chkRemarks
            // 
            this.chkRemarks.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkRemarks.Location = new System.Drawing.Point(299, 212);
            this.chkRemarks.Name = "chkRemarks";
            this.chkRemarks.Size = new System.Drawing.Size(146, 17);
            this.chkRemarks.TabIndex = 5;
            this.chkRemarks.Text = "Remarks";
            this.chkRemarks.UseVisualStyleBackColor = true;
            this.chkRemarks.CheckedChanged += new System.EventHandler(this.ckRemarks_CheckedChanged);
            // 
            // grpProvider
            // 
            this.grpProvider.Controls.Add(this.lstProviderFormats);
            this.grpProvider.Enabled = false;
            this.grpProvider.Location = new System.Drawing.Point(290, 12);
            this.grpProvider.Name = "grpProvider";
            this.grpProvider.Size = new System.Drawing.Size(155, 171);
            this.grpProvider.TabIndex = 3;
            this.grpProvider.TabStop = false;
            // 
            // lstProviderFormats
            // 
            this.lstProviderFormats.FormattingEnabled = true;
            this.lstProviderFormats.IntegralHeight = false;
            this.lstProviderFormats.Location = new System.Drawing.Point(19, 19);
            this.lstProviderFormats.Name = "lstProviderFormats";
            this.lstProviderFormats.Size = new System.Drawing.Size(123, 144);
            this.lstProviderFormats.TabIndex = 0;
            this.lstProviderFormats.SelectedIndexChanged += new System.EventHandler(this.lbProviderFormats_SelectedIndexChanged);
            // 
            // grpDate
            // 
            this.grpDate.Controls.Add(this.rbBillableDate);
            this.grpDate.Controls.Add(this.lstDateFormats);
            this.grpDate.Controls.Add(this.rbEncounterDate);
            this.grpDate.Controls.Add(this.chkTime);
            this.grpDate.Controls.Add(this.grpTime);
            this.grpDate.Enabled = false;
            this.grpDate.Location = new System.Drawing.Point(12, 12);
            this.grpDate.Name = "grpDate";
            this.grpDate.Size = new System.Drawing.Size(266, 217);
            this.grpDate.TabIndex = 1;
            this.grpDate.TabStop = false;
            // 
            // rbBillableDate
            // 
            this.rbBillableDate.AutoSize = true;
            this.rbBillableDate.Location = new System.Drawing.Point(148, 138);
            this.rbBillableDate.Name = "rbBillableDate";
            this.rbBillableDate.Size = new System.Drawing.Size(84, 17);
            this.rbBillableDate.TabIndex = 4;
            this.rbBillableDate.TabStop = true;
            this.rbBillableDate.Text = "Billable Date";
            this.rbBillableDate.UseVisualStyleBackColor = true;
            // 
            // lstDateFormats
            // 
            this.lstDateFormats.FormattingEnabled = true;
            this.lstDateFormats.Location = new System.Drawing.Point(17, 19);
            this.lstDateFormats.Name = "lstDateFormats";
            this.lstDateFormats.Size = new System.Drawing.Size(103, 186);
            this.lstDateFormats.TabIndex = 0;
            this.lstDateFormats.SelectedIndexChanged += new System.EventHandler(this.lbDateFormats_SelectedIndexChanged);
            // 
            // rbEncounterDate
            // 
            this.rbEncounterDate.AutoSize = true;
            this.rbEncounterDate.Location = new System.Drawing.Point(148, 115);
            this.rbEncounterDate.Name = "rbEncounterDate";
            this.rbEncounterDate.Size = new System.Drawing.Size(100, 17);
            this.rbEncounterDate.TabIndex = 3;
            this.rbEncounterDate.TabStop = true;
            this.rbEncounterDate.Text = "Encounter Date";
            this.rbEncounterDate.UseVisualStyleBackColor = true;
            // 
            // chkTime
            // 
            this.chkTime.AutoSize = true;
            this.chkTime.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkTime.Location = new System.Drawing.Point(148, 19);
            this.chkTime.Name = "chkTime";
            this.chkTime.Size = new System.Drawing.Size(49, 17);
            this.chkTime.TabIndex = 0;
            this.chkTime.Text = "Time";
            this.chkTime.UseVisualStyleBackColor = true;
            this.chkTime.CheckedChanged += new System.EventHandler(this.ckTime_CheckedChanged);
            // 
            // grpTime
            // 
            this.grpTime.Controls.Add(this.lstTimeFormats);
            this.grpTime.Enabled = false;
            this.grpTime.Location = new System.Drawing.Point(141, 19);
            this.grpTime.Name = "grpTime";
            this.grpTime.Size = new System.Drawing.Size(109, 90);
            this.grpTime.TabIndex = 1;
            this.grpTime.TabStop = false;
            // 
            // lstTimeFormats
            // 
            this.lstTimeFormats.FormattingEnabled = true;
            this.lstTimeFormats.Location = new System.Drawing.Point(15, 19);
            this.lstTimeFormats.Name = "lstTimeFormats";
            this.lstTimeFormats.Size = new System.Drawing.Size(82, 56);
            this.lstTimeFormats.TabIndex = 0;
            this.lstTimeFormats.SelectedIndexChanged += new System.EventHandler(this.lbTimeFormats_SelectedIndexChanged);
            // 
            // chkDate
            // 
            this.chkDate.AutoSize = true;
            this.chkDate.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkDate.Location = new System.Drawing.Point(21, 12);
            this.chkDate.Name = "chkDate";
            this.chkDate.Size = new System.Drawing.Size(77, 17);
            this.chkDate.TabIndex = 0;
            this.chkDate.Text = "Date/Time";
            this.chkDate.UseVisualStyleBackColor = true;
            this.chkDate.CheckedChanged += new System.EventHandler(this.ckDate_CheckedChanged);
            // 
            // chkProvider
            // 
            this.chkProvider.AutoSize = true;
            this.chkProvider.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkProvider.Location = new System.Drawing.Point(299, 12);
            this.chkProvider.Name = "chkProvider";
            this.chkProvider.Size = new System.Drawing.Size(65, 17);
            this.chkProvider.TabIndex = 2;
            this.chkProvider.Text = "Provider";
            this.chkProvider.UseVisualStyleBackColor = true;
            this.chkProvider.CheckedChanged += new System.EventHandler(this.ckProvider_CheckedChanged);
            // 
            // chkLocation
            // 
            this.chkLocation.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkLocation.Location = new System.Drawing.Point(299, 189);
            this.chkLocation.Name = "chkLocation";
            this.chkLocation.Size = new System.Drawing.Size(146, 17);
            this.chkLocation.TabIndex = 4;
            this.chkLocation.Text = "Location";
            this.chkLocation.UseVisualStyleBackColor = true;
            this.chkLocation.CheckedChanged += new System.EventHandler(this.ckLocation_CheckedChanged);
            // 
            // btnDefault
            // 
            this.btnDefault.Location = new System.Drawing.Point(12, 379);
            this.btnDefault.Name = "btnDefault";
            this.btnDefault.Size = new System.Drawing.Size(86, 27);
            this.btnDefault.TabIndex = 10;
            this.btnDefault.Text = "&Default";
            this.btnDefault.UseVisualStyleBackColor = true;
            this.btnDefault.Click += new System.EventHandler(this.bnDefault_Click);
            // 
            // panel1
            // 
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel1.Controls.Add(this.lblSample);
            this.panel1.Controls.Add(this.lblSampleDisplay);
            this.panel1.Location = new System.Drawing.Point(12, 321);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(433, 48);
            this.panel1.TabIndex = 7;
            // 
            // CustomizeEncounterDisplay
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(457, 419);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.btnDefault);
            this.Controls.Add(this.chkLocation);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.chkProvider);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.chkDate);
            this.Controls.Add(this.grpDate);
            this.Controls.Add(this.grpProvider);
            this.Controls.Add(this.chkRemarks);
            this.Controls.Add(this.grpDisplayOrder);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "CustomizeEncounterDisplay";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Customize Encounter Display";
            this.Load += new System.EventHandler(this.Form1_Load);
            this.grpDisplayOrder.ResumeLayout(false);
            this.grpProvider.ResumeLayout(false);
            this.grpDate.ResumeLayout(false);
            this.grpDate.PerformLayout();
            this.grpTime.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
