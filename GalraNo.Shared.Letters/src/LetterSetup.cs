/*
 * Shows a modal Windows Forms dialog that creates or edits a letter's setup, with the mode read
 * from the parent LettersList's LetterModeType when the form loads. In Edit mode it fills the
 * author and date labels from the letter and locks the type combo. In Create mode it binds the
 * combo to the parent's LetterTypes and builds a default letter for the chosen type through
 * DefaultLetterFactory. OK saves the name and description through LetterRepository, but only after
 * a change, the user's confirmation and a duplicate-name check against the parent's Letters.
 * IsLoading keeps the control changes made during load from marking the form dirty or rebuilding
 * the letter.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Epm.Components.Images;
using GalraNo.Letters.DTO;
using GalraNo.Shared.Letters.Repository;
using GalraNo.Shared.Letters.Operations;

namespace GalraNo.Shared.Letters
{
    class LetterSetup : Form
    {
        private System.ComponentModel.IContainer components = null;
        private Button btnEdit;
        private Button btnSQL;
        private Button btnOK;
        private Button btnCancel;
        private Label lblName;
        private Label lblDescription;
        private TextBox tbName;
        private TextBox tbDescription;
        private GroupBox gbBaseType;
        private ComboBox cmbLetterType;
        private RadioButton rbFreeFormText;
        private RadioButton rbBasedOnSavedLetter;
        private RadioButton rbBasedOnLetterType;
        private Label AuthoredBy;
        private Label CreatedDate;
        private Label LastModifier;
        private Label lblAuthoredBy2;
        private Label lblCreated;
        private Label lblLastModifier;
        private Label LastModifiedDate;
        private Label lblLastModified;

        #region Private Properties
        /// <summary>
        /// Supplies the mode, the list of letter types and the existing letters used for the name
        /// check.
        /// </summary>
        private LettersList LetterParent { get; set; }
        /// <summary>
        /// In Edit mode this is the caller's object, so changes to its members are visible to the
        /// caller. In Create mode CreateLetterFromType may replace it.
        /// </summary>
        private Letter CurrentLetter { get; set; }
        /// <summary>
        /// Set by text edits made after loading and never cleared, so one edit is enough to bring
        /// up the save prompt on OK.
        /// </summary>
        private bool IsDirty { get; set; }
        private bool IsLoading { get; set; }
        #endregion

        /// <summary>
        /// Used for a new letter. InitializeComponent runs before the null check, so the controls
        /// exist even when the constructor throws. Letter_Type is stored so SetupNewLetter can
        /// preselect that type.
        /// </summary>
        public LetterSetup(LettersList parentForm, string letterType)
        {
            
            InitializeComponent();
            if (parentForm == null)
            {
                throw new ArgumentNullException("parentForm", "The parent form cannot be null.");
            }
            LetterParent = parentForm;
            CurrentLetter = new Letter();
            CurrentLetter.Letter_Type = letterType;
        }

        /// <summary>
        /// The reference is copied into CurrentLetter, so reassigning CurrentLetter later never
        /// changes the caller's variable.
        /// </summary>
        public LetterSetup(LettersList parentForm, ref Letter letter)
        {
            InitializeComponent();
            if (parentForm == null)
            {
                throw new ArgumentNullException("parentForm", "The parent form cannot be null.");
            }
            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }
            LetterParent = parentForm;
            CurrentLetter = letter;
        }

        /// <summary>
        /// Both name labels use the format "LastName, FirstName". The combo gets only its Text,
        /// with no data source, and is disabled, so the type can't change while editing.
        /// </summary>
        private void SetupEditLetter()
        {
            this.Text = "Modifying a Letter";
            lblAuthoredBy2.Text = CurrentLetter.LastName + ", " + CurrentLetter.FirstName;
            lblCreated.Text = CurrentLetter.CreatedDate;
            lblLastModifier.Text = CurrentLetter.LastName + ", " + CurrentLetter.FirstName;
            lblLastModified.Text = CurrentLetter.ModifiedDate;
            tbName.Text = CurrentLetter.Name;
            tbDescription.Text = CurrentLetter.Description;
            rbBasedOnLetterType.Enabled = true;
            rbBasedOnLetterType.Checked = true;
            rbBasedOnSavedLetter.Enabled = false;
            rbFreeFormText.Enabled = false;
            cmbLetterType.Text = CurrentLetter.Letter_Type;
            cmbLetterType.Enabled = false;
            cmbLetterType.BackColor = System.Drawing.SystemColors.Control;
           
        }

        private void SetupNewLetter()
        {
            this.Text = "Create a Letter";
            // Description is what the list shows, and Letter_Type becomes SelectedValue, which
            // CreateLetterFromType switches on. Any SelectedIndexChanged raised here is ignored
            // because IsLoading is still true.
            cmbLetterType.DataSource = LetterParent.LetterTypes;
            cmbLetterType.DisplayMember = "Description";
            cmbLetterType.ValueMember = "Letter_Type";
            
            // Selects the entry whose Letter_Type matches the type given to the constructor.
            cmbLetterType.SelectedIndex = LetterParent.LetterTypes.FindIndex(lt => { return lt.Letter_Type == CurrentLetter.Letter_Type; });
            // Called directly because the change handler does nothing during load. It runs before
            // the text boxes are filled, so they show the default letter's name and description.
            CreateLetterFromType();
            lblAuthoredBy2.Text = "";
            lblCreated.Text = "";
            lblLastModifier.Text = "";
            lblLastModified.Text = "";
            tbName.Text = CurrentLetter.Name;
            tbDescription.Text = CurrentLetter.Description;
            rbBasedOnLetterType.Enabled = true;
            rbBasedOnLetterType.Checked = true;
            rbBasedOnSavedLetter.Enabled = false;
            rbFreeFormText.Enabled = false;
        }

        /// <summary>
        /// Maps the selected type code to a Letter subclass and passes the code itself to the
        /// factory. For example, "FTBDGTFINAL" gives
        /// DefaultLetter&lt;BudgetLetter&gt;("FTBDGTFINAL"), and all seven budget codes share that
        /// class. A code with no case leaves CurrentLetter unchanged.
        /// </summary>
        private void CreateLetterFromType()
        {
            DefaultLetterFactory factory = new DefaultLetterFactory();
            switch (cmbLetterType.SelectedValue.ToString())
            {
                case "FTAPPTREMIND":
                    CurrentLetter = factory.DefaultLetter<AppointmentReminder>(cmbLetterType.SelectedValue.ToString());
                    break;
                case "FTBDGTFIRST":
                case "FTBDGTNORMAL":
                case "FTBDGTFINAL":
                case "FTBDGTDLQNT":
                case "FTBDGTDFNCT":
                case "FTBDGTMISSD":
                case "FTBDGTUNDER":
                    CurrentLetter = factory.DefaultLetter<BudgetLetter>(cmbLetterType.SelectedValue.ToString());
                    break;
                case "FTDEMANDACCT":
                    CurrentLetter = factory.DefaultLetter<DemandAccount>(cmbLetterType.SelectedValue.ToString());
                    break;
                case "FTDEMANDVIST":
                    CurrentLetter = factory.DefaultLetter<DemandEncounter>(cmbLetterType.SelectedValue.ToString());
                    break;
                case "FTRECALLLTR":
                    CurrentLetter = factory.DefaultLetter<RecallLetter>(cmbLetterType.SelectedValue.ToString());
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// The icon comes from the bitmap that MITAREXImages puts into a temporary PictureBox.
        /// </summary>
        private void LetterSetup_Load(object sender, EventArgs e)
        {
            // Set first so the control changes made below neither mark the form dirty nor rebuild
            // the letter.
            IsLoading = true;
            FormBorderStyle = FormBorderStyle.FixedSingle;
            CenterToParent();
            PictureBox x = new PictureBox();
            MITAREXImages.SetupImage(ref x, "LETTERS");
            Icon = System.Drawing.Icon.FromHandle(((Bitmap)x.Image).GetHicon());

            // Kept only if the mode is neither Edit nor Create, because both setup methods
            // overwrite the title.
            this.Text = "Modify Letter Setup";

            if (LetterParent.LetterModeType == LettersList.LetterMode.Edit)
            {
                SetupEditLetter();
            }

            if (LetterParent.LetterModeType == LettersList.LetterMode.Create)
            {
                SetupNewLetter();
            }

            // From here on, user edits set IsDirty and type changes rebuild the letter.
            IsLoading = false;
        }

        /// <summary>
        /// Each new selection in Create mode replaces CurrentLetter with a fresh default. Changes
        /// made to the earlier letter through Edit are dropped, and the text boxes are not
        /// refreshed.
        /// </summary>
        private void cmbLetterType_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (LetterParent.LetterModeType == LettersList.LetterMode.Create && !IsLoading)
            {
                CreateLetterFromType();
            }
        }

        /// <summary>
        /// Closes without prompting and without saving.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Passes a local copy of the reference, so if LetterView reassigns its parameter,
        /// CurrentLetter is unchanged. The form is disposed explicitly because ShowDialog does not
        /// dispose a form when it closes.
        /// </summary>
        private void btnSQL_Click(object sender, EventArgs e)
        {
            Letter lr = CurrentLetter;
            LetterView lv = new LetterView(ref lr);
            lv.ShowDialog(this);
            lv.Dispose();
        }

        /// <summary>
        /// Works the same way as the Export Header handler, but opens LetterEditor.
        /// </summary>
        private void btnEdit_Click(object sender, EventArgs e)
        {
            Letter l = CurrentLetter;
            LetterEditor l1 = new LetterEditor(ref l);
            l1.ShowDialog(this);
            l1.Dispose();
        }

        /// <summary>
        /// If nothing changed or the user answers No, the dialog just closes. A failed save shows
        /// an error and still closes.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            if (IsDirty && MessageBox.Show("Would you like to save your unsaved changes to the letter name and description?", "Save Changes?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // The name check ignores case and skips the letter being edited. A match stops the
                // save and keeps the dialog open.
                if (LetterParent.Letters.Find((letter) => { return !ReferenceEquals(letter, CurrentLetter) && letter.Name.ToLower() == tbName.Text.ToLower(); }) != null)
                {
                    MessageBox.Show("A letter with this name already exists. Please select another name.", "Letter Exists", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
                // Copied into the letter before the repository call, so the new values stay on the
                // object even if the save fails.
                CurrentLetter.Name = tbName.Text;
                CurrentLetter.Description = tbDescription.Text;
                LetterRepository lr = new LetterRepository();
                // CreateLetter and UpdateLetter take a ref parameter, so a repository that reassigns it updates l,
                // not CurrentLetter.
                Letter l = CurrentLetter;
                // Any mode other than Create is saved as an update.
                if (LetterParent.LetterModeType == LettersList.LetterMode.Create)
                {
                    if (!lr.CreateLetter(ref l)) MessageBox.Show("There was a problem saving the letter. If this issue persists, please contact support.", "Letter Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else if (!lr.UpdateLetter(ref l)) MessageBox.Show("There was a problem saving the letter. If this issue persists, please contact support.", "Letter Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            Close();
        }

        /// <summary>
        /// Edits to either text box make OK ask whether to save.
        /// </summary>
        private void tbName_TextChanged(object sender, EventArgs e)
        {
            if (!IsLoading)
            {
                IsDirty = true;
            }
        }

        private void tbDescription_TextChanged(object sender, EventArgs e)
        {
            if (!IsLoading)
            {
                IsDirty = true;
            }
        }

        /// <summary>
        /// Disposes the designer's component container as well as the form's own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Lays out the controls and wires the Click, TextChanged, SelectedIndexChanged and Load
        /// handlers. The label placeholder texts are replaced when the form loads.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnEdit = new System.Windows.Forms.Button();
            this.btnSQL = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblName = new System.Windows.Forms.Label();
            this.lblDescription = new System.Windows.Forms.Label();
            this.tbName = new System.Windows.Forms.TextBox();
            this.tbDescription = new System.Windows.Forms.TextBox();
            this.gbBaseType = new System.Windows.Forms.GroupBox();
            this.cmbLetterType = new System.Windows.Forms.ComboBox();
            this.rbFreeFormText = new System.Windows.Forms.RadioButton();
            this.rbBasedOnSavedLetter = new System.Windows.Forms.RadioButton();
            this.rbBasedOnLetterType = new System.Windows.Forms.RadioButton();
            this.AuthoredBy = new System.Windows.Forms.Label();
            this.CreatedDate = new System.Windows.Forms.Label();
            this.LastModifier = new System.Windows.Forms.Label();
            this.lblAuthoredBy2 = new System.Windows.Forms.Label();
            this.lblCreated = new System.Windows.Forms.Label();
            this.lblLastModifier = new System.Windows.Forms.Label();
            this.LastModifiedDate = new System.Windows.Forms.Label();
            this.lblLastModified = new System.Windows.Forms.Label();
            this.gbBaseType.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnEdit
            // 
            this.btnEdit.Location = new System.Drawing.Point(12, 235);
            this.btnEdit.Name = "btnEdit";
            this.btnEdit.Size = new System.Drawing.Size(75, 23);
            this.btnEdit.TabIndex = 0;
            this.btnEdit.Text = "Edit";
            this.btnEdit.UseVisualStyleBackColor = true;
            this.btnEdit.Click += new System.EventHandler(this.btnEdit_Click);
            // 
            // btnSQL
            // 
            this.btnSQL.Location = new System.Drawing.Point(106, 235);
            this.btnSQL.Name = "btnSQL";
            this.btnSQL.Size = new System.Drawing.Size(97, 23);
            this.btnSQL.TabIndex = 1;
            this.btnSQL.Text = "Export Header";
            this.btnSQL.UseVisualStyleBackColor = true;
            this.btnSQL.Click += new System.EventHandler(this.btnSQL_Click);
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(226, 235);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 2;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(321, 235);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // lblName
            // 
            this.lblName.AutoSize = true;
            this.lblName.Location = new System.Drawing.Point(94, 157);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(35, 13);
            this.lblName.TabIndex = 4;
            this.lblName.Text = "Name";
            // 
            // lblDescription
            // 
            this.lblDescription.AutoSize = true;
            this.lblDescription.Location = new System.Drawing.Point(69, 189);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(60, 13);
            this.lblDescription.TabIndex = 5;
            this.lblDescription.Text = "Description";
            // 
            // tbName
            // 
            this.tbName.Location = new System.Drawing.Point(158, 150);
            this.tbName.Name = "tbName";
            this.tbName.Size = new System.Drawing.Size(238, 20);
            this.tbName.TabIndex = 6;
            this.tbName.TextChanged += new System.EventHandler(this.tbName_TextChanged);
            // 
            // tbDescription
            // 
            this.tbDescription.Location = new System.Drawing.Point(158, 182);
            this.tbDescription.Multiline = true;
            this.tbDescription.Name = "tbDescription";
            this.tbDescription.Size = new System.Drawing.Size(238, 47);
            this.tbDescription.TabIndex = 7;
            this.tbDescription.TextChanged += new System.EventHandler(this.tbDescription_TextChanged);
            // 
            // gbBaseType
            // 
            this.gbBaseType.Controls.Add(this.cmbLetterType);
            this.gbBaseType.Controls.Add(this.rbFreeFormText);
            this.gbBaseType.Controls.Add(this.rbBasedOnSavedLetter);
            this.gbBaseType.Controls.Add(this.rbBasedOnLetterType);
            this.gbBaseType.Location = new System.Drawing.Point(12, 7);
            this.gbBaseType.Name = "gbBaseType";
            this.gbBaseType.Size = new System.Drawing.Size(200, 130);
            this.gbBaseType.TabIndex = 8;
            this.gbBaseType.TabStop = false;
            this.gbBaseType.Text = "Base Type";
            // 
            // cmbLetterType
            // 
            this.cmbLetterType.FormattingEnabled = true;
            this.cmbLetterType.Location = new System.Drawing.Point(19, 100);
            this.cmbLetterType.Name = "cmbLetterType";
            this.cmbLetterType.Size = new System.Drawing.Size(175, 21);
            this.cmbLetterType.TabIndex = 12;
            this.cmbLetterType.SelectedIndexChanged += new System.EventHandler(this.cmbLetterType_SelectedIndexChanged);
            // 
            // rbFreeFormText
            // 
            this.rbFreeFormText.AutoSize = true;
            this.rbFreeFormText.Location = new System.Drawing.Point(19, 76);
            this.rbFreeFormText.Name = "rbFreeFormText";
            this.rbFreeFormText.Size = new System.Drawing.Size(96, 17);
            this.rbFreeFormText.TabIndex = 11;
            this.rbFreeFormText.TabStop = true;
            this.rbFreeFormText.Text = "Free Form Text";
            this.rbFreeFormText.UseVisualStyleBackColor = true;
            // 
            // rbBasedOnSavedLetter
            // 
            this.rbBasedOnSavedLetter.AutoSize = true;
            this.rbBasedOnSavedLetter.Location = new System.Drawing.Point(19, 52);
            this.rbBasedOnSavedLetter.Name = "rbBasedOnSavedLetter";
            this.rbBasedOnSavedLetter.Size = new System.Drawing.Size(134, 17);
            this.rbBasedOnSavedLetter.TabIndex = 10;
            this.rbBasedOnSavedLetter.TabStop = true;
            this.rbBasedOnSavedLetter.Text = "Based on Saved Letter";
            this.rbBasedOnSavedLetter.UseVisualStyleBackColor = true;
            // 
            // rbBasedOnLetterType
            // 
            this.rbBasedOnLetterType.AutoSize = true;
            this.rbBasedOnLetterType.Location = new System.Drawing.Point(19, 28);
            this.rbBasedOnLetterType.Name = "rbBasedOnLetterType";
            this.rbBasedOnLetterType.Size = new System.Drawing.Size(127, 17);
            this.rbBasedOnLetterType.TabIndex = 9;
            this.rbBasedOnLetterType.TabStop = true;
            this.rbBasedOnLetterType.Text = "Based on Letter Type";
            this.rbBasedOnLetterType.UseVisualStyleBackColor = true;
            // 
            // AuthoredBy
            // 
            this.AuthoredBy.AutoSize = true;
            this.AuthoredBy.Location = new System.Drawing.Point(233, 35);
            this.AuthoredBy.Name = "AuthoredBy";
            this.AuthoredBy.Size = new System.Drawing.Size(68, 13);
            this.AuthoredBy.TabIndex = 9;
            this.AuthoredBy.Text = "Authored By:";
            // 
            // CreatedDate
            // 
            this.CreatedDate.AutoSize = true;
            this.CreatedDate.Location = new System.Drawing.Point(254, 57);
            this.CreatedDate.Name = "CreatedDate";
            this.CreatedDate.Size = new System.Drawing.Size(47, 13);
            this.CreatedDate.TabIndex = 10;
            this.CreatedDate.Text = "Created:";
            // 
            // LastModifier
            // 
            this.LastModifier.AutoSize = true;
            this.LastModifier.Location = new System.Drawing.Point(231, 80);
            this.LastModifier.Name = "LastModifier";
            this.LastModifier.Size = new System.Drawing.Size(70, 13);
            this.LastModifier.TabIndex = 11;
            this.LastModifier.Text = "Last Modifier:";
            // 
            // lblAuthoredBy2
            // 
            this.lblAuthoredBy2.AutoSize = true;
            this.lblAuthoredBy2.Location = new System.Drawing.Point(307, 35);
            this.lblAuthoredBy2.Name = "lblAuthoredBy2";
            this.lblAuthoredBy2.Size = new System.Drawing.Size(35, 13);
            this.lblAuthoredBy2.TabIndex = 12;
            this.lblAuthoredBy2.Text = "label6";
            // 
            // lblCreated
            // 
            this.lblCreated.AutoSize = true;
            this.lblCreated.Location = new System.Drawing.Point(307, 59);
            this.lblCreated.Name = "lblCreated";
            this.lblCreated.Size = new System.Drawing.Size(35, 13);
            this.lblCreated.TabIndex = 13;
            this.lblCreated.Text = "label7";
            // 
            // lblLastModifier
            // 
            this.lblLastModifier.AutoSize = true;
            this.lblLastModifier.Location = new System.Drawing.Point(307, 80);
            this.lblLastModifier.Name = "lblLastModifier";
            this.lblLastModifier.Size = new System.Drawing.Size(35, 13);
            this.lblLastModifier.TabIndex = 14;
            this.lblLastModifier.Text = "label8";
            // 
            // LastModifiedDate
            // 
            this.LastModifiedDate.AutoSize = true;
            this.LastModifiedDate.Location = new System.Drawing.Point(228, 102);
            this.LastModifiedDate.Name = "LastModifiedDate";
            this.LastModifiedDate.Size = new System.Drawing.Size(73, 13);
            this.LastModifiedDate.TabIndex = 15;
            this.LastModifiedDate.Text = "Last Modified:";
            // 
            // lblLastModified
            // 
            this.lblLastModified.AutoSize = true;
            this.lblLastModified.Location = new System.Drawing.Point(307, 102);
            this.lblLastModified.Name = "lblLastModified";
            this.lblLastModified.Size = new System.Drawing.Size(35, 13);
            this.lblLastModified.TabIndex = 16;
            this.lblLastModified.Text = "label1";
            // 
            // LetterSetup
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(435, 270);
            this.Controls.Add(this.lblLastModified);
            this.Controls.Add(this.LastModifiedDate);
            this.Controls.Add(this.lblLastModifier);
            this.Controls.Add(this.lblCreated);
            this.Controls.Add(this.lblAuthoredBy2);
            this.Controls.Add(this.LastModifier);
            this.Controls.Add(this.CreatedDate);
            this.Controls.Add(this.AuthoredBy);
            this.Controls.Add(this.gbBaseType);
            this.Controls.Add(this.tbDescription);
            this.Controls.Add(this.tbName);
            this.Controls.Add(this.lblDescription);
            this.Controls.Add(this.lblName);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnSQL);
            this.Controls.Add(this.btnEdit);
            this.Name = "LetterSetup";
            this.Text = "Create/Modify Letter Setup";
            this.Load += new System.EventHandler(this.LetterSetup_Load);
            this.gbBaseType.ResumeLayout(false);
            this.gbBaseType.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
