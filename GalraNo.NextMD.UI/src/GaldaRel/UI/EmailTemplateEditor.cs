/*
 * Edits a templated email text in a multiline box and shows a live preview of it, rendered against
 * a fixed set of sample objects. Assigning WebText loads the text under the isLoading guard and
 * renders once. After that, each change to the box writes Value back, re-renders the preview
 * through two temporary files shown in the embedded browser, raises DataChanged and, unless
 * preventUndoFlag is set, records an undo command that sets OldValue. OldValue and DoCmd both set
 * preventUndoFlag, so text changes they make are not recorded again. The save and publish buttons
 * write m_WebText to the database inside a transaction.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Windows.Forms;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core;
using GalraNo.Util;
using System.CodeDom.Compiler;

namespace GalraNo.GaldaRel.UI
{
	public partial class EmailTemplateEditor : ocxUserControlBase
    {
        /// <summary>
        /// The object being edited; null until WebText is first assigned, and
        /// txtTemplate_TextChanged does nothing while it is null.
        /// </summary>
        private GaldaRelTemplatedText m_WebText = null;
        /// <summary>
        /// Sample data built once in the constructor. The render calls read the first phone, email
        /// and address of person and the first option, so each of those lists needs at least one
        /// entry.
        /// </summary>
        NGWebPerson person;
        NGWebEnrollment m_SampleEnrollment;
        List<ConfigurationOption> options;
        /// <summary>
        /// True while WebText loads the box, so the TextChanged this causes does not write back,
        /// notify or record undo.
        /// </summary>
        private bool isLoading = false;
        /// <summary>
        /// Paths of the two preview files; RenderPreview writes the same text to both and chooses
        /// one by its content.
        /// </summary>
        string TextFileName;
        string HtmlFileName;
        /// <summary>
        /// Set while OldValue or DoCmd changes the box, so TextChanged does not record another
        /// command.
        /// </summary>
        bool preventUndoFlag;
        private event EventHandler m_DataChanged;
        /// <summary>
        /// Text of the box captured before each key press; returned by OldValue.
        /// </summary>
        private string m_prevTxtValue = string.Empty;
        EPMAppointment appointment;

		public EmailTemplateEditor()
		{
            // Returns before InitializeComponent when DesignMode is true, leaving the controls
            // unassigned.
            if (this.DesignMode)
            {
                return;
            }

            // Any exception during setup is caught and discarded so construction completes; fields
            // assigned after the failing step keep their defaults.
            try
            {
                person = SamplePerson();
                m_SampleEnrollment = SampleEnrollment();
                options = new List<ConfigurationOption>();
                // The single configuration option passed to RenderText, read as options[0].
                options.Add(new ConfigurationOption(string.Empty, string.Empty, "<%root_web_address%>", "https://www.portal.example"));

                // GetTempFileName creates a .tmp file and returns its path; swapping the extension
                // gives a sibling name (for example tmpA1.tmp becomes tmpA1.txt). The extension
                // decides whether the browser shows the preview as text or HTML.
                this.TextFileName = Path.GetTempFileName().Replace(".tmp", ".txt");
                this.HtmlFileName = Path.GetTempFileName().Replace(".tmp", ".html");
                InitializeComponent();

                btnPublish.Visible = false;
                btnSave.Visible = false;
                // Ties the tag menu to the template box; a chosen tag is inserted by
                // contextMenuTemplateTags1_OnAddTag.
                contextMenuTemplateTags1.TextBoxControl = txtTemplate;
                contextMenuTemplateTags1.OnAddTag += new ContextMenuTemplateTags.AddTag(contextMenuTemplateTags1_OnAddTag);

                appointment = SampleAppointment();
            }
            catch (Exception)
            {
            }
		}

        private void contextMenuTemplateTags1_OnAddTag(string tagValue)
        {
            try
            {
                // An empty tag changes nothing.
                if (string.IsNullOrEmpty(tagValue))
                {
                    return;
                }

                // Add item - try and replace text
                this.txtTemplate.Cut();
                // Cut removes the selection and places it on the clipboard, leaving the caret
                // where the tag goes. The position is saved because assigning Text resets it.
                // Example: in "Hi Bob" with "Bob" selected, Cut leaves "Hi " with the caret at 3;
                // a five-character tag is inserted there and the caret moves to 8.
                int currPosition = this.txtTemplate.SelectionStart;
                this.txtTemplate.Text = this.txtTemplate.Text.Insert(this.txtTemplate.SelectionStart, tagValue);
                this.txtTemplate.SelectionStart = currPosition + tagValue.Length;
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// These three pass straight through to the buttons' Visible flags, and XmlIgnore keeps
        /// them out of XML serialization. The WebText setter overwrites all three according to the
        /// text's type.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public bool RestoreDefaultButtonVisible
        {
            get { return this.btnRestoreDefault.Visible; }
            set { this.btnRestoreDefault.Visible = value; }
        }
        [System.Xml.Serialization.XmlIgnore]
        public bool SaveButtonVisible
        {
            get { return this.btnSave.Visible; }
            set { this.btnSave.Visible = value; }
        }
        [System.Xml.Serialization.XmlIgnore]
        public bool PublishButtonVisible
        {
            get { return this.btnPublish.Visible; }
            set { this.btnPublish.Visible = value; }
        }

        /// <summary>
        /// Redirects the control's Text to the template box, so setting it raises the box's
        /// TextChanged and goes through the normal write-back path.
        /// </summary>
        public override string Text
        {
            get { return this.txtTemplate.Text; }
            set { this.txtTemplate.Text = value; }
        }

        public string OldValue
        {
            get { return this.m_prevTxtValue; }
            set
            {
                // OldValue is the property the undo command names. The flag is raised while the
                // box is updated, so the TextChanged this causes does not record another command;
                // afterwards the flag is put back to its prior value rather than cleared.
                bool oldState = this.preventUndoFlag;
                this.preventUndoFlag = true;
                this.m_prevTxtValue = value;
                this.Text = value;
                this.preventUndoFlag = oldState;
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public GaldaRelTemplatedText WebText 
        {
            get { return m_WebText; }
            set 
            { 
                // A null assignment is ignored, and the previous text stays loaded.
                if (value == null) 
                { 
                    return; 
                } 

                this.m_WebText = value; 
                // isLoading stays true through the box update and the first render, so
                // txtTemplate_TextChanged returns early instead of writing back, raising
                // DataChanged or recording undo.
                this.isLoading = true; 

                this.txtTemplate.Text = this.m_WebText.Value; 

                // A default response hides all three buttons and uses a fixed label. Any other
                // templated text shows the buttons and uses its own Name as the label.
                if (this.m_WebText is GaldaRelPracticeDefaultResponse) 
                { 
                    this.btnPublish.Visible = false; 
                    this.btnSave.Visible = false; 
                    this.btnRestoreDefault.Visible = false; 
                    this.label1.Text = "Default Reponse Text Template"; 
                } 
                else 
                { 
                    this.btnPublish.Visible = true; 
                    this.btnSave.Visible = true; 
                    this.btnRestoreDefault.Visible = true; 
                    this.label1.Text = this.m_WebText.Name; 
                } 

                // Renders with the session's practice and enterprise plus the sample objects. Each
                // [0] relies on the sample builders adding exactly one item.
                this.RenderPreview(this.m_WebText.RenderText(new NGWebObject[] 
                { 
                    Session.CurrentPractice, 
                    this.person, 
                    this.person.PhoneNumbers[0], 
                    this.person.EmailAddresses[0], 
                    this.person.Addresses[0], 
                    Session.CurrentEnterprise, 
                    this.m_SampleEnrollment, 
                    this.SampleLocation()[0], 
                    SampleProviders()[0], 
                    this.appointment, 
                    this.options[0] 
                }));

                this.isLoading = false; 
            } 
        }

        #region "Events"
        private void testToolStripMenuItem_Click(object sender, EventArgs e)
        {
        }

        private void txtTemplate_TextChanged(object sender, EventArgs e)
        {
            // Returns early while loading or before a WebText exists, so nothing is written back
            // or recorded.
            if (this.isLoading || this.m_WebText == null) { return; }
            
            // Value is updated before rendering so the preview shows the new text, and listeners
            // are notified before the undo command is recorded.
            this.m_WebText.Value = this.txtTemplate.Text;

            // SampleLocation and SampleProviders build new objects, with new Guid ids, on each
            // call here.
            RenderPreview(m_WebText.RenderText(new NGWebObject[] 
            { 
                Session.CurrentPractice, 
                this.person, 
                this.person.PhoneNumbers[0], 
                this.person.EmailAddresses[0], 
                this.person.Addresses[0], 
                Session.CurrentEnterprise, 
                this.m_SampleEnrollment, 
                this.SampleLocation()[0], 
                SampleProviders()[0], 
                this.appointment, 
                this.options[0] 
            }));

            if (this.m_DataChanged != null)
            {
                this.m_DataChanged(this, null);
            }
            // Skipped while OldValue or DoCmd is driving the change, so replaying a command does
            // not record itself again.
            if (!this.preventUndoFlag)
            {
                DoCmd(new PropertySetCmd(this, "OldValue", this.m_WebText.Value));
            }
        }
        #endregion

        #region "Private Methods"
        /// <summary>
        /// Writes the rendered text to both temporary files. The HTML file is shown when the text
        /// contains "&lt;html" in any case, and the text file otherwise, so plain templates display
        /// as text. For example, "&lt;HTML&gt;&lt;body&gt;Hi&lt;/body&gt;" loads the .html file and
        /// "Dear patient" loads the .txt file. AllowNavigation is switched on because the designer
        /// turns it off.
        /// </summary>
        private void RenderPreview(string templateText)
        {
            File.WriteAllText(HtmlFileName, templateText);
            File.WriteAllText(TextFileName, templateText);
            this.webBrowser1.AllowNavigation = true;
            if (!string.IsNullOrEmpty(templateText) && templateText.ToUpper().Contains("<HTML"))
            {
                this.webBrowser1.Navigate(new Uri(HtmlFileName, UriKind.Absolute));
            }
            else
            {
                this.webBrowser1.Navigate(new Uri(TextFileName, UriKind.Absolute));
            }
        }

        /// <summary>
        /// The sample builders return fresh objects with fixed values; the collection builders add
        /// exactly one item, so callers can index [0].
        /// </summary>
        private static GalraNo.GaldaRel.Practice.NGWebEnrollment SampleEnrollment()
        {
            GalraNo.GaldaRel.Practice.NGWebEnrollment enr = new GalraNo.GaldaRel.Practice.NGWebEnrollment();
            enr.EnrollmentToken = "123-45-678";
            return enr;
        }
        public static GalraNo.GaldaRel.Guardian.NGWebPerson SamplePerson()
        {
            // Builds the person, then attaches one address, one email and one phone owned by it;
            // the render arrays read each as element 0.
            GalraNo.GaldaRel.Guardian.NGWebPerson p = new GalraNo.GaldaRel.Guardian.NGWebPerson("John", "Q.", "Public", null, GalraNo.GaldaRel.Guardian.NGWebPerson.GenderType.Male, DateTime.Now, null, null, true, string.Empty, string.Empty);
            p.Addresses = SampleAddresses(p);
            p.EmailAddresses = SampleEmailAddress(p);
            p.PhoneNumbers = SamplePhoneNumbers(p);
            return p;
        }
        public static EPMAppointment SampleAppointment()
        {
            EPMAppointment appt = new EPMAppointment();
            appt.AppointmentDate = DateTime.Now;
            return appt;
        }

        private static GalraNo.GaldaRel.Guardian.NGWebPersonAddressCollection SampleAddresses(GalraNo.GaldaRel.Guardian.NGWebPerson person)
        {
            GalraNo.GaldaRel.Guardian.NGWebPersonAddressCollection addresses = new GalraNo.GaldaRel.Guardian.NGWebPersonAddressCollection();
            addresses.Add(new GalraNo.GaldaRel.Guardian.NGWebPersonAddress(person, GalraNo.GaldaRel.Guardian.NGWebPersonAddress.AddressType.Billing, "123 Main Street", "Apartment #2", string.Empty, "Anytown", "PA", "12345", "USA"));
            return addresses;
        }

        private static GalraNo.GaldaRel.Guardian.NGWebEmailAddressCollection SampleEmailAddress(GalraNo.GaldaRel.Guardian.NGWebPerson person)
        {
            GalraNo.GaldaRel.Guardian.NGWebEmailAddressCollection addresses = new GalraNo.GaldaRel.Guardian.NGWebEmailAddressCollection();
            addresses.Add(new GalraNo.GaldaRel.Guardian.NGWebEmailAddress(person, "email@noreply.com", "Primary Email", true));
            return addresses;
        }

        private static NGWebPhoneNumberCollection SamplePhoneNumbers(NGWebPerson person)
        {
            NGWebPhoneNumberCollection phones = new NGWebPhoneNumberCollection();
            phones.Add(new GalraNo.GaldaRel.Guardian.NGWebPhoneNumber(person, "12155551212", string.Empty, GalraNo.GaldaRel.Guardian.NGWebPhoneNumber.PhoneType.None, "Test Phone number"));
            return phones;
        }

        private static GalraNo.GaldaRel.Practice.GaldaRelProvidersCollection SampleProviders()
        {
            GalraNo.GaldaRel.Practice.GaldaRelProvidersCollection providers = new GalraNo.GaldaRel.Practice.GaldaRelProvidersCollection();
            providers.Add(new GalraNo.GaldaRel.Practice.GaldaRelProvider(Guid.NewGuid().ToString(), "Test", "Provider", "M.", "Test Description"));
            return providers;
        }

        private GaldaRelLocationCollection SampleLocation()
        {
            GalraNo.GaldaRel.Practice.GaldaRelLocationCollection locations = new GaldaRelLocationCollection();
            BaseLocation l = new BaseLocation("5552 Main Street", "Suite 101", "PA", "Horsham", "18901", "USA", "Montgomery");
            locations.Add(new GaldaRelLocation(Guid.NewGuid().ToString(), "Test Location", Session.CurrentPractice, l));
            // The phone is set through the indexer after the location is added.
            locations[0].Phone = "215-555-1212";
            return locations;
        }

        /// <summary>
        /// Saves m_WebText on a new connection inside a TransactionalBlock. Failures go to
        /// ExceptionHandler with ShowGUI forced on for that one call, then restored.
        /// </summary>
        private void btnPublish_Click(object sender, EventArgs e)
        {
            try
            {
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {

                    using (new TransactionalBlock(conn))
                    {
                        this.m_WebText.Save(conn, Session.CurrentUser);
                    }
                }
            }
            catch (Exception ex)
            {
                bool oldShowGui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = oldShowGui;
            }
        }

        /// <summary>
        /// Like publish, but Export follows Save within the same transactional block and
        /// connection.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            try
            {
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {

                    using (new TransactionalBlock(conn))
                    {
                        this.m_WebText.Save(conn, Session.CurrentUser);
                        this.m_WebText.Export(conn, Session.CurrentUser);
                    }
                }
            }
            catch (Exception ex)
            {
                bool oldShowGui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = oldShowGui;
            }
        }
        #endregion

        #region "Events"
        public event EventHandler DataChanged
        {
            add { m_DataChanged += value; }
            remove { m_DataChanged -= value; }
        }
        #endregion

        /// <summary>
        /// Fires the changed event.
        /// </summary>
        public void FireChangedEvent()
        {
            // Lets a host raise DataChanged for edits made outside the template box; the event
            // args are null, as in txtTemplate_TextChanged.
            if (this.m_DataChanged != null)
            {
                this.m_DataChanged(this, null);
            }
        }

        private void btnRestoreDefault_Click(object sender, EventArgs e)
        {
            // Any answer other than OK leaves the text unchanged.
            DialogResult dr = MessageBox.Show("Are you sure you want to restore to the default message?", "Restore to Default Message", MessageBoxButtons.OKCancel);
            if (dr != DialogResult.OK) { return; }

            // Only a GaldaRelPracticeWebText has a default; setting the box text raises
            // TextChanged, so the restore goes through the usual save and undo path.
            GaldaRelPracticeWebText practiceText = this.m_WebText as GaldaRelPracticeWebText;
            if (practiceText == null) { return; }
            this.txtTemplate.Text = practiceText.DefaultValue;
        }

        private void EmailTemplateEditor_Enter(object sender, EventArgs e)
        {
            // On entering the control the placeholder is selected, so typing replaces it.
            if (this.txtTemplate.Text == "<Type Response Here>")
            {
                this.txtTemplate.SelectAll();
            }
        }

        private void txtTemplate_MouseClick(object sender, MouseEventArgs e)
        {
            // A click clears the placeholder; the cleared text goes through TextChanged and, if
            // WebText is set, becomes its Value.
            if (this.txtTemplate.Text == "<Type Response Here>")
            {
                this.txtTemplate.Text = string.Empty;
            }
        }

        private void PushCmd(IUndoableCommand cmd)
        {
            // GetService returns null when the control has no site, and the command is then
            // dropped. Otherwise it is pushed onto the undo stack without being executed.
            UndoManager mgr = (UndoManager)GetService(typeof(UndoManager));
            if (mgr != null)
            {
                mgr.Push(cmd);
            }
        }

        private void DoCmd(ICommand cmd)
        {
            // The flag is raised while the command runs, so text changes it causes are not
            // recorded again. Undoable commands go through the UndoManager when one is available;
            // any other command runs directly. The flag is cleared afterwards, not restored.
            this.preventUndoFlag = true;
            if (cmd is IUndoableCommand)
            {
                UndoManager mgr = (UndoManager)GetService(typeof(UndoManager));
                if (mgr == null)
                {
                    cmd.Do();
                }
                else
                {
                    mgr.Do((IUndoableCommand)cmd);
                }
            }
            else
            {
                cmd.Do();
            }
            this.preventUndoFlag = false;
        }

        private void txtTemplate_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            // Captures the box text before the key is applied, so OldValue reports the text as it
            // was before the edit.
            this.m_prevTxtValue = this.txtTemplate.Text;
        }
    }
}
