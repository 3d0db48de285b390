/*
 * Collects the fields of a new workflow task and saves it through a database connection. The
 * constructor fills the priority list, and the "Assign To" dialog supplies user, group and
 * security-group recipients, which also enables Add. When IsRestricted is set, the subject,
 * description and patient setters keep the real value in a field but show a placeholder in the
 * text box. RemoveRestriction swaps that placeholder back for the stored value when Add builds the
 * task. In multiple-patients mode, one task object is saved once for each patient id passed in
 * from outside, instead of for the single selected patient.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using GalraNo.NextMD.Communications;

using Dispatcher = GalraNo.NextMD.Data.ClientDatabaseConnection;
using GalraNo.NextMD.UI.Properties;
using GalraNo.NextMD.Practice;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.NextMD.UI
{
    internal partial class frmNewTask : FormBase
    {
        /// <summary>
        /// Priority entry for the combo box that compares equal by ID alone. Because the text is
        /// ignored, a throwaway item with empty text can find and select the real entry.
        /// </summary>
        private class ComboBoxItem : IEquatable<ComboBoxItem>
        {
            private WorkflowTaskPriorities m_ID;
            private string m_Text;


            public ComboBoxItem(WorkflowTaskPriorities id, string text)
            {
                m_ID = id;
                m_Text = text;
            }



            public WorkflowTaskPriorities ID
            {
                get { return m_ID; }
            }


            public override string ToString()
            {
                return m_Text;
            }

            /// <summary>
            /// Equality uses only the priority ID, and GetHashCode hashes the same ID, so the two
            /// stay consistent.
            /// </summary>
            public override bool Equals(object obj)
            {
                ComboBoxItem other = obj as ComboBoxItem;
                return other != null && other.ID == m_ID;
            }

            public override int GetHashCode()
            {
                return m_ID.GetHashCode();
            }

            #region IEquatable<ComboBoxItem> Members

            bool IEquatable<ComboBoxItem>.Equals(ComboBoxItem other)
            {
                return other.ID == m_ID;
            }

            #endregion // IEquatable<ComboBoxItem> Members
        }


        #region Fields

        /// <summary>
        /// Recipients chosen in the recipients dialog. Add reads them again to build the task's
        /// recipient list.
        /// </summary>
        private EmrUsersCollection m_AssignToUsers;
        private EmrGroupsCollection m_AssignToGroups;
        private EmrGroupsCollection m_AssignToSecurityGroups;

        /// <summary>
        /// Id and display name of the single patient. They are set by the Select button or by the
        /// TaskPatientId and TaskPatientName properties.
        /// </summary>
        private string m_PatientId;
        private string m_PatientName;
        private string m_TaskCategory;

        /// <summary>
        /// Used only when m_MultiplePatientsMode is true, where each id receives its own saved copy
        /// of the task.
        /// </summary>
        private string[] m_PatientIdsList;
        private bool m_MultiplePatientsMode = false;

        /// <summary>
        /// Unmasked subject and description. The text boxes may hold the restricted placeholder
        /// instead of these values.
        /// </summary>
        private string m_TaskSubject;
        private string m_TaskDescription;

        /// <summary>
        /// Should be set before TaskSubject, TaskDescription or TaskPatientName, because those
        /// setters read it when they decide whether to mask.
        /// </summary>
        private bool m_IsRestricted;

        #endregion // Fields


        #region Constructors

        public frmNewTask()
        {
            try
            {
                InitializeComponent();

                // Items.Add returns the new item's index, so index ends up pointing at Normal,
                // which becomes the default selection.
                m_cboPriority.Items.Add(new ComboBoxItem(WorkflowTaskPriorities.Low, Resources.WorkflowTaskPriorities_Low));
                int index = m_cboPriority.Items.Add(new ComboBoxItem(WorkflowTaskPriorities.Normal, Resources.WorkflowTaskPriorities_Normal));
                m_cboPriority.Items.Add(new ComboBoxItem(WorkflowTaskPriorities.High, Resources.WorkflowTaskPriorities_High));
                m_cboPriority.SelectedIndex = index;

                m_AssignToUsers = new EmrUsersCollection();
                m_AssignToGroups = new EmrUserGroupsCollection();

                m_PatientIdsList = null;
                m_MultiplePatientsMode = false;

                m_TaskSubject = string.Empty;
                m_TaskDescription = string.Empty;

                // Patient selection is off by default, so the patient normally comes from the
                // TaskPatientId and TaskPatientName properties.
                m_btnSelectPatient.Enabled = false;
            }
            catch (Exception ex)
            {
                // Errors during construction are handled without showing a message box.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        #endregion // Constructors



        #region Event Handlers

        /// <summary>
        /// The event handler for the Select patient button.
        /// </summary>
        /// <param name="sender">Event sender.</param>
        /// <param name="e">Event arguments.</param>
        private void m_btnSelectPatient_Click(object sender, EventArgs e)
        {
            try
            {
                // Only the first returned patient is used, shown as "Last, First".
                NextMDPatientCollection patients = NextMDServices.BrowseForPatient(true, true);

                if (patients != null && patients.Count > 0)
                {
                    m_PatientId = patients[0].PersonId;
                    m_PatientName = patients[0].LastName + ", " + patients[0].FirstName;
                    m_txtPatient.Text = m_PatientName;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// The event handler for the Assign to button.
        /// </summary>
        /// <param name="sender">Event sender.</param>
        /// <param name="e">Event arguments.</param>
        private void m_btnAssignTo_Click(object sender, EventArgs e)
        {
            try
            {
                // The recipients dialog replaces all three recipient collections only when it
                // returns OK. Cancelling keeps the previous selection and the Add button state.
                using (frmNewTaskRecipients frm = Factory.CreateInstance<frmNewTaskRecipients>())
                {
                    if (WinFormsUtility.ShowFormModal(frm) == DialogResult.OK)
                    {
                        m_AssignToUsers = frm.SelectedUsers;
                        m_AssignToGroups = frm.SelectedGroups;
                        m_AssignToSecurityGroups = frm.SelectedSecurityGroups;
                        m_txtAssignedTo.Text = BuildAssignToText();
                        // Add starts disabled in the designer and is enabled here, so a task
                        // cannot be submitted before recipients have been chosen once.
                        m_btnAdd.Enabled = true;
                    }
                }
            }
            catch (Exception ex)
            {
                // This handler shows errors to the user, then leaves the shared ShowGUI flag at
                // false.
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = false;
            }
        }
        #endregion // Event Handlers

        /// <summary>
        /// Builds the semicolon separated list of the selected recipients.
        /// </summary>
        /// <returns>The recipients text.</returns>
        private string BuildAssignToText()
        {
            // Lists groups, then security groups, then users, each followed by "; ". Example:
            // group "Front Desk" and user "Admin" give "Front Desk; Admin; ", which the trimming
            // below turns into "Front Desk; Admin".
            StringBuilder sb = new StringBuilder();

            foreach (EmrUserGroup group in m_AssignToGroups)
            {
                sb.Append(group.Name);
                sb.Append("; ");
            }
            foreach (EmrUserGroup group in m_AssignToSecurityGroups)
            {
                sb.Append(group.Name);
                sb.Append("; ");
            }
            foreach (EmrUser user in m_AssignToUsers)
            {
                sb.Append(user.Name);
                sb.Append("; ");
            }

            // An empty builder is skipped, so no recipients yield an empty string. Otherwise the
            // trailing space and the trailing semicolon are removed in that order.
            if (!string.IsNullOrEmpty(sb.ToString()))
            {
                if (sb[sb.Length - 1] == ' ')
                {
                    sb.Remove(sb.Length - 1, 1);
                }
                if (sb[sb.Length - 1] == ';')
                {
                    sb.Remove(sb.Length - 1, 1);
                }
            }

            return sb.ToString();
        }

        #region Public Properties
        public string TaskCategory
        {
            get
            {
                return m_TaskCategory;
            }

            set
            {
                m_TaskCategory = value;
            }
        }

        public bool IsRestricted
        {
            get
            {
                return m_IsRestricted;
            }
            set
            {
                m_IsRestricted = value;
            }
        }

        /// <summary>
        /// Reads and writes the date picker directly, so the value is never masked.
        /// </summary>
        public DateTime TaskDueDate
        {
            get
            {
                return m_dtDate.Value;
            }

            set
            {
                m_dtDate.Value = value;
            }
        }

        public string TaskPatientId
        {
            get
            {
                return m_PatientId;
            }

            set
            {
                m_PatientId = value;
            }
        }

        public string TaskPatientName
        {
            get
            {
                return m_PatientName;
            }

            set
            {
                m_PatientName = value;
                // The placeholder is only shown in the text box. The field keeps the real name for
                // the getter.
                m_txtPatient.Text = IsRestricted ? "*** Restricted ***" : m_PatientName;
            }
        }

        public WorkflowTaskPriorities TaskPriority
        {
            get
            {
                // Casts the selected item, so it relies on a ComboBoxItem being selected, which
                // the constructor ensures by selecting Normal.
                return ((ComboBoxItem)m_cboPriority.SelectedItem).ID;
            }

            set
            {
                // The combo box finds the existing item equal to this temporary one, which means
                // the same ID, and selects it.
                m_cboPriority.SelectedItem = new ComboBoxItem(value, string.Empty);
            }
        }

        public string TaskSubject
        {
            get
            {
                return m_TaskSubject;
            }

            set
            {
                m_TaskSubject = value;
                // Stores the real subject and shows either it or the placeholder. TaskDescription
                // below follows the same pattern.
                m_txtSubject.Text = IsRestricted ? "*** Restricted ***" : value;
            }
        }

        public string TaskDescription
        {
            get
            {
                return m_TaskDescription;
            }

            set
            {
                m_TaskDescription = value;
                m_txtDescription.Text = IsRestricted ? "*** Restricted ***" : value;
            }
        }

        public string[] PatientIdsList
        {
            get
            {
                return m_PatientIdsList;
            }

            set
            {
                m_PatientIdsList = value;
            }
        }

        public bool MultiplePatientsMode
        {
            get
            {
                return m_MultiplePatientsMode;
            }

            set
            {
                m_MultiplePatientsMode = value;
            }
        }

        #endregion

        /// <summary>
        /// If the box still shows the placeholder, the user did not edit it, so the stored original
        /// is returned. Any other text, including an edit, is returned as is.
        /// </summary>
        private string RemoveRestriction(string restrValue, string origValue)
        {
            return (restrValue == "*** Restricted ***") ? origValue : restrValue;
        }
        #region Private Fuctions
        /// <summary>
        /// The event handler for the Add button.
        /// </summary>
        /// <param name="sender">Event sender.</param>
        /// <param name="e">Event arguments.</param>
        private void m_btnAdd_Click(object sender, EventArgs e)
        {
            try
            {
                // Create and initialize a new task
                WorkflowTask task = new WorkflowTask();
                task.Category = m_TaskCategory;
                task.CreateTimeStamp = DateTime.UtcNow;
                // Subject and description come from the text boxes, so user edits win, and only an
                // untouched placeholder falls back to the stored value.
                task.Description = RemoveRestriction(m_txtDescription.Text, this.TaskDescription);
                task.Due = m_dtDate.Value;
                task.EmrEnterpriseId = Session.CurrentEnterpriseEmrId;
                task.EmrPracticeId = Session.CurrentPracticeEmrId;
                task.EmrUserId = Session.CurrentUser.Id;

                // Add the recipients of the task
                foreach (EmrUser user in m_AssignToUsers)
                {
                    task.Recipients.Add(new EmrPrincipal(user.Id, EmrPrincipalTypes.EmrUser, user.Name));
                }
                foreach (EmrUserGroup group in m_AssignToGroups)
                {
                    task.Recipients.Add(new EmrPrincipal(group.Id, EmrPrincipalTypes.EmrUserGroup, group.Name));
                }
                // Security groups are not added as group principals. Each member is expanded and
                // added as an individual user recipient.
                foreach (EmrUserGroup group in m_AssignToSecurityGroups)
                {
                    foreach (EmrUser user in group.GroupMembers)
                    {
                        task.Recipients.Add(new EmrPrincipal(user.Id, EmrPrincipalTypes.EmrUser, user.Name));
                    }
                }

                task.Subject = RemoveRestriction(m_txtSubject.Text, this.TaskSubject);
                // Converts between the two priority enum types by their underlying numeric value.
                task.Priority = (GalraNo.GaldaRel.Practice.WorkflowTaskPriorities)((ComboBoxItem)m_cboPriority.SelectedItem).ID;

                // In single-patient mode, PersonId is set only when a patient id exists, so a task
                // without a patient can still be saved.
                if (m_MultiplePatientsMode == false)
                {
                    if (!string.IsNullOrEmpty(m_PatientId))
                    {
                        task.PersonId = m_PatientId;
                    }

                    // Serialize this task to the database
                    using (var dc = new Dispatcher())
                    {
                        task.Save(dc, Session.CurrentUser);
                    }
                }
                else
                {
                    using (var dc = new Dispatcher())
                    {
                        // The same task object is reused. PersonId is overwritten before each
                        // Save, and all saves share one connection.
                        foreach (var patientId in m_PatientIdsList)
                        {
                            task.PersonId = patientId;
                            task.Save(dc, Session.CurrentUser);
                        }
                    }
                }

                // We're done!
                DialogResult = DialogResult.OK;
                // Setting OK and hiding the form ends the modal display with a success result.
                Hide();
            }
            catch (ValidationFailedException ex)
            {
                // Validation failures show the error list. No DialogResult is set, so the form
                // stays open for corrections.
                using (frmValidationErrors dlg = Factory.CreateInstance<frmValidationErrors>())
                {
                    if (dlg != null)
                    {
                        dlg.Errors = ex.Errors;
                        WinFormsUtility.ShowFormModal(dlg);
                    }
                }
            }
            catch (Exception ex)
            {
                // The current ShowGUI value is saved and restored, so showing this error does not
                // change the flag for later handlers.
                bool showGui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = showGui;
            }
        }



        protected override void CheckIfNextMDConfigured()
        {
            if (m_MultiplePatientsMode == true)
            {
                // We are creating a task for multiple patients - no patient selection box
                // is needed since the patient id list was already passed in from outside
                return;
            }

            base.CheckIfNextMDConfigured();
        }


        /// <summary>
        /// Disposes of the form.
        /// </summary>
        /// <param name="disposing">True to dispose, false otherwise.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer's component container before the base form cleanup.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion // Private Fuctions
    }
}
