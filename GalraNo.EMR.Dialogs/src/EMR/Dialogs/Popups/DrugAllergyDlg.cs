/*
 * A borderless WinForms picker that searches allergens as the user types and returns the chosen
 * one in m_Allergy. Every change to the search text, the category checkboxes or the match-mode
 * radios runs UpdateListViewDisplay. That method queries _dbHelper once the text is long enough
 * and rebuilds the list. Selecting a row writes that row's text back into the box with the untyped
 * tail selected, guarded by bInManualChange so the rewrite does not trigger a new query. Keys
 * pressed while the list has focus are passed into the text box, and OK copies the selected row's
 * data out and sets DialogResult.OK.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Data;
using System.Diagnostics;

namespace GalraNo.EMR.Dialogs.Popups
{
    public class DrugAllergyDlg : Form
    {
        /// <summary>
        /// A search runs only when the text is longer than this, so at least four characters: "amo"
        /// clears the list and "amox" queries.
        /// </summary>
        const int nBeginLen = 3;

        /// <summary>
        /// Holds the result once OK succeeds; the caller should read it only after DialogResult.OK,
        /// since otherwise it keeps its previous value.
        /// </summary>
        public DrugAllergyData m_Allergy = null;

        private DrugAllergyPickListData dacNG = null;
        private DrugAllergyPickListData dacDAM4oh = null;
        /// <summary>
        /// Set while ngListView1_SelectedIndexChanged rewrites textBox1.Text, so the TextChanged
        /// that follows does not rerun the query and clear the list whose selection caused it.
        /// </summary>
        private bool bInManualChange = false;

        private DrugAllergyDbHelper _dbHelper = null;

        public DrugAllergyDlg( ref DrugAllergy da )
        {
            Init();
        }

        public DrugAllergyDlg()
        {
            Init();
        }

        /// <summary>
        /// Builds the controls, makes OK the default button and creates the query helper; both
        /// constructors rely on it.
        /// </summary>
        public void Init()
        {
            InitializeComponent();

            buttonOK.NotifyDefault(true);

            _dbHelper = new DrugAllergyDbHelper();

            dacNG = new DrugAllergyPickListData();
        }

        void dacNG_FillSmartRow(GalraNo.Data.SmartRow smartRow)
        {
        }

        /// <summary>
        /// Stores a DrugAllergyData in the item's Tag so OK can read the id and type back without
        /// another query; the icon is chosen from the concept type.
        /// </summary>
        void dacDAM4oh_FillSmartRow(DrugAllergyPickListData data)
        {
            DrugAllergyData allergy = new DrugAllergyData();

            allergy.AllergyDescription = data.ConceptIdDescription;
            allergy.AllergyID = data.ConceptId;
            allergy.AllergyType = data.ConceptIdTypeDescription;
            allergy.AllergyTypeID = data.ConceptIdType;

            ListViewItem lvItem = new ListViewItem(data.ConceptIdDescription);
            lvItem.Tag = allergy;
            lvItem.ImageIndex = GetImageIndex(data.ConceptIdType);

            ngListView1.Items.Add(lvItem);
        }

        /// <summary>
        /// Expects at least one selected item, which buttonOK_Click checks first. The Tag's fields
        /// are copied into a new object, and DialogResult is set only when the Tag really is a
        /// DrugAllergyData.
        /// </summary>
        public void OnSelectAllergenOk(ref DrugAllergyData Allergy)
        {
            object o;
            o = ngListView1.SelectedItems[0].Tag;

            if (o is DrugAllergyData)
            {
                Allergy = new DrugAllergyData();

                Allergy.AllergyID = (o as DrugAllergyData).AllergyID;
                Allergy.AllergyDescription = (o as DrugAllergyData).AllergyDescription;
                Allergy.AllergyType = (o as DrugAllergyData).AllergyType;
                Allergy.AllergyTypeID = (o as DrugAllergyData).AllergyTypeID;

                DialogResult = DialogResult.OK;
            }
        }

        void UpdateListViewDisplay(object sender, EventArgs e)
        {
            // Skips the query while the text box is being autocompleted from a list selection.
            if (bInManualChange) return;

            Trace.WriteLine(">> Enter UpdateListViewDisplay");

            Trace.WriteLine("** " +
                textBox1.SelectionStart +" "+
                textBox1.SelectionLength +" ["+
                textBox1.Text + "] ["+
                textBox1.SelectedText +"]"
                );

            int rowCount = 0;
            try
            {
                // The wait cursor is set on the form and on each of its direct child controls, and
                // the finally block resets both.
                this.Cursor = Cursors.WaitCursor;

                foreach (Control ctrl in this.Controls)
                {
                    ctrl.Cursor = Cursors.WaitCursor;
                }

                if (textBox1.Text.Length > nBeginLen)
                {
                    Trace.WriteLine(textBox1.Text);

                    // Suspends list redraw while rows are cleared and added.
                    ngListView1.BeginUpdate();

                    ngListView1.Items.Clear();

                    // The category flags and match mode are copied into the helper before each
                    // query.
                    _dbHelper.checkAllergen = checkAllergen.Checked;
                    _dbHelper.checkIngredient = checkIngredient.Checked;
                    _dbHelper.checkMedName = checkMedName.Checked;
                    // "Starts With" sets only checkStartsWith, "Ends With" sets only
                    // checkEndsWith, and "Contains" sets both flags.
                    _dbHelper.checkStartsWith = radioStartsWith.Checked || radioContains.Checked;
                    _dbHelper.checkEndsWith = radioEndsWith.Checked || radioContains.Checked;

                    foreach (DrugAllergyPickListData data in _dbHelper.GetAllergens(textBox1.Text))
                    {
                        dacDAM4oh_FillSmartRow(data);
                        rowCount++;
                    }

                    ngListView1.EndUpdate();

                    if (rowCount > 0)
                    {
                        // Column 1 is fitted to its content first so column 2 gets the rest; for
                        // example, a list 507 wide with column 1 at 120 gives column 2 a width of
                        // 385.
                        columnHeader1.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);
                        // with a scroll bar we need to reduce the width of col 2
                        columnHeader2.Width = ngListView1.Width - columnHeader1.Width - 2;

                        labelNoResults.Visible = false;
                        ngListView1.Visible = true;

                        // Selecting the first row raises SelectedIndexChanged, which autocompletes
                        // the text box from that row.
                        ngListView1.Items[0].Selected = true;
                        ngListView1.Select();
                    }
                    else // table row does not exist
                    {
                        // With no matches, the caret moves to the end, the list is hidden behind
                        // the no-results label, and focus returns to the box so typing can
                        // continue.
                        textBox1.SelectionStart = textBox1.Text.Length;
                        textBox1.SelectionLength = 0;
                        labelNoResults.Visible = true;
                        ngListView1.Visible = false;
                        textBox1.Select();
                    }
                }
                else
                {
                    // When the text is too short, the list is emptied but its visibility is left
                    // as it was.
                    labelNoResults.Visible = false;
                    ngListView1.Items.Clear();
                    textBox1.Select();
                }
            }
            catch (Exception ex)
            {
                // Any failure from the query or the UI update is shown to the user; the finally
                // block still resets cursors and shows the count, which reads "Rows = 0" for an
                // error or short text.
                MessageBox.Show(ex.Message);
            }
            finally
            {
                labelRowCount.Text = "Rows = " + rowCount;
                this.Cursor = Cursors.Default;
                foreach (Control ctrl in this.Controls)
                {
                    ctrl.Cursor = Cursors.Default;
                }
            }
        }

        /// <summary>
        /// Maps a concept type to an imageList1 index: 6 gives 0, 2 gives 1, 1 gives 2, and any
        /// other value also gives 0.
        /// </summary>
        int GetImageIndex(int con_id_typ)
        {
            int imageIndex = 0;
            if (con_id_typ == 6)
            {
                imageIndex = 0;
            }
            else if (con_id_typ == 2)
            {
                imageIndex = 1;
            }
            else if (con_id_typ == 1)
            {
                imageIndex = 2;
            }
            return imageIndex;
        }

        /// <summary>
        /// Keeps the list selection visible when focus moves back to the text box, hooks the drag
        /// handlers, and replaces the designer's style with a fixed tool window and caption.
        /// </summary>
        private void AllergyDlg_Load(object sender, EventArgs e)
        {
            ngListView1.HideSelection = false;

            Trace.WriteLine("Size = " + groupBoxWithChamfer1.Size.ToString());
            Trace.WriteLine("Rect = " + groupBoxWithChamfer1.RectangleToClient(groupBoxWithChamfer1.ClientRectangle));
            Trace.WriteLine("Disp = " + groupBoxWithChamfer1.DisplayRectangle);

            groupBoxWithChamfer1.MouseDown += new System.Windows.Forms.MouseEventHandler(groupBoxWithChamfer1_MouseDown);
            groupBoxWithChamfer1.MouseUp += new System.Windows.Forms.MouseEventHandler(groupBoxWithChamfer1_MouseUp);
            groupBoxWithChamfer1.MouseMove += new System.Windows.Forms.MouseEventHandler(groupBoxWithChamfer1_MouseMove);

            BackColor = SystemColors.Control;
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            Text = "GalraNo - Allergy Selection";
        }

        /// <summary>
        /// ptStart is the press point in group-box coordinates, and bDrag stays true from a press
        /// on the border until release.
        /// </summary>
        Point ptStart;
        private bool bDrag = false;
        private void groupBoxWithChamfer1_MouseMove(object sender, MouseEventArgs e)
        {
            if (bDrag == true)
            {
                Point pt;
                pt = new Point();
                Point pt1 = Location;
                // Shifts the form by the pointer's offset from the press point. For example, a
                // press at (5,5) and a move to (15,8) moves the form by (10,3). Because the box
                // moves with the form, the pointer is back at (5,5) relative to it, so offsets do
                // not accumulate.
                pt.X = pt1.X + (e.X-ptStart.X);
                pt.Y = Location.Y + (e.Y - ptStart.Y );
                Location = pt;
            }
        }

        private void groupBoxWithChamfer1_MouseUp(object sender, MouseEventArgs e)
        {
            if (bDrag == true)
            {
                bDrag = false;
                groupBoxWithChamfer1.Capture = false;
            }
        }

        private void groupBoxWithChamfer1_MouseDown(object sender, MouseEventArgs e)
        {
            if (HitChamferBorder(e.Location))
            {
                ptStart = new Point(e.X, e.Y);
                bDrag = true;
                // Capture keeps MouseMove and MouseUp arriving even if the pointer leaves the box
                // during a fast drag.
                groupBoxWithChamfer1.Capture = true;
            }
        }

        /// <summary>
        /// Returns true within 12 pixels of the box edge. The box sits at (0,0) in the form, so its
        /// Location-based rectangle matches the event's box coordinates. For a 543x414 box the
        /// inner rectangle runs from (12,12) to (531,402), so (5,100) counts as border.
        /// </summary>
        private bool HitChamferBorder(Point pt)
        {
            Rectangle r = new Rectangle(groupBoxWithChamfer1.Location, groupBoxWithChamfer1.Size);

            r.Inflate(-12, -12);

            return !r.Contains(pt);
         }

        /// <summary>
        /// Enter accepts the selection, while Left and Right move the text box caret by one and
        /// send focus back there for editing.
        /// </summary>
        private void ngListView1_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.Return:
                    e.Handled = true;
                    buttonOK_Click(buttonOK, null);
                    break;
                case Keys.Left:
                    e.Handled = true;
                    // Left stops at position 0.
                    if (textBox1.SelectionStart>0) textBox1.SelectionStart--;
                    textBox1.SelectionLength = 0;
                    textBox1.Select();
                    break;
                case Keys.Right:
                    e.Handled = true;
                    textBox1.SelectionStart++;
                    textBox1.SelectionLength = 0;
                    textBox1.Select();
                    break;
            }
        }

        #region ui behaviour

        private void buttonOK_Click(object sender, EventArgs e)
        {
            if (ngListView1.SelectedItems.Count > 0)
            {
                OnSelectAllergenOk(ref m_Allergy);
            }
        }

        private void buttonCancel_Click(object sender, EventArgs e)
        {
            // buttonCancel also carries DialogResult.Cancel from the designer.
            DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Autocompletes from the selection. For example, typed "amox" with the caret at 4 and
        /// selected "Amoxicillin" keeps "amox", appends "icillin", and selects that appended tail.
        /// </summary>
        private void ngListView1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (ngListView1.SelectedItems.Count <= 0) return;

            if (bInManualChange) return;

            bInManualChange = true;

            int nSelStart = textBox1.SelectionStart;
            int nSelLen = textBox1.SelectionLength;

            string newItem = ngListView1.SelectedItems[0].Text;
            string seltxt = textBox1.SelectedText;

            // Keeps the user's own characters before the caret, including their casing.
            string text1 = textBox1.Text.Substring(0, nSelStart);

            if (text1.Length > nSelStart)
            {
                text1 = newItem.Substring(0, nSelStart);
            }

            string text2 = string.Empty;
            // If the selected text is no longer than the caret position, nothing is appended.
            if (newItem.Length > nSelStart)
            {
                text2 = newItem.Substring(nSelStart);
            }

            string text3 = text1 + text2;

            textBox1.Text = text3;
            textBox1.SelectionStart = nSelStart;
            // The appended tail stays selected so the next typed character replaces it.
            textBox1.SelectionLength = text2.Length;

            bInManualChange = false;
        }

        private void textBox1_KeyUp(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.Prior:
                case Keys.Next:
                case Keys.Up:
                case Keys.Down:
                    // Page and arrow keys move focus into the list, but only when it is showing.
                    if ( ngListView1.Visible )
                        ngListView1.Select();
                    e.Handled = true;
                    break;
            }
        }

        private void ngListView1_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (Char.IsControl(e.KeyChar))
            {
                // Backspace widens the selection one character to the left and deletes it. For
                // example, "amoxicillin" with start 4 and length 7 becomes start 3 and length 8,
                // leaving "amo". The resulting TextChanged then runs the search again.
                if (e.KeyChar == (char)0x08)
                {
                    e.Handled = true;
                    if (textBox1.SelectionStart > 0)
                    {
                        textBox1.SelectionStart--;
                        textBox1.SelectionLength++;
                    }
                    textBox1.SelectedText = String.Empty;
                }
            }
            else
            {
                e.Handled = true;
                // A printable key replaces the autocompleted tail, so typing continues from the
                // list.
                textBox1.SelectedText = e.KeyChar.ToString();
            }
        }

        private void ngListView1_DoubleClick(object sender, EventArgs e)
        {
            // Double-clicking a row behaves like OK.
            buttonOK_Click(sender, e);
        }

        #endregion

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components = null;
        private GalraNo.Controls.Grids.NGListView ngListView1;
        private ColumnHeader columnHeader1;
        private ColumnHeader columnHeader2;
        private RadioButton radioDAM4oh;
        private RadioButton radioNG;
        private TextBox textBox1;
        private CheckBox checkIngredient;
        private CheckBox checkMedName;
        private CheckBox checkAllergen;
        private GalraNo.Controls.GroupBox.GroupBoxWithChamfer groupBoxWithChamfer1;
        private Label labelRowCount;
        private Button buttonOK;
        private Button buttonCancel;
        private Label label1;
        private Label labelNoResults;
        private ImageList imageList1;
        private RadioButton radioEndsWith;
        private RadioButton radioContains;
        private RadioButton radioStartsWith;
        private Label label2;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Hooks TextChanged on textBox1 only after its placeholder text is set, so the placeholder
        /// never triggers a query. The list starts hidden until a search returns rows.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DrugAllergyDlg));
            this.ngListView1 = new GalraNo.Controls.Grids.NGListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.radioDAM4oh = new System.Windows.Forms.RadioButton();
            this.radioNG = new System.Windows.Forms.RadioButton();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.checkIngredient = new System.Windows.Forms.CheckBox();
            this.checkMedName = new System.Windows.Forms.CheckBox();
            this.checkAllergen = new System.Windows.Forms.CheckBox();
            this.groupBoxWithChamfer1 = new GalraNo.Controls.GroupBox.GroupBoxWithChamfer();
            this.radioEndsWith = new System.Windows.Forms.RadioButton();
            this.radioContains = new System.Windows.Forms.RadioButton();
            this.radioStartsWith = new System.Windows.Forms.RadioButton();
            this.label2 = new System.Windows.Forms.Label();
            this.labelNoResults = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.labelRowCount = new System.Windows.Forms.Label();
            this.buttonCancel = new System.Windows.Forms.Button();
            this.buttonOK = new System.Windows.Forms.Button();
            this.groupBoxWithChamfer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // ngListView1
            // 
            this.ngListView1.AlternatingBackColor = System.Drawing.SystemColors.Desktop;
            this.ngListView1.BackColor = System.Drawing.SystemColors.Window;
            this.ngListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.ngListView1.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2});
            this.ngListView1.FullRowSelect = true;
            this.ngListView1.GridLines = true;
            this.ngListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.ngListView1.HideSelection = false;
            this.ngListView1.Location = new System.Drawing.Point(22, 146);
            this.ngListView1.Margin = new System.Windows.Forms.Padding(2);
            this.ngListView1.MultiSelect = false;
            this.ngListView1.Name = "ngListView1";
            this.ngListView1.Size = new System.Drawing.Size(507, 225);
            this.ngListView1.SmallImageList = this.imageList1;
            this.ngListView1.SortedColumn = 0;
            this.ngListView1.TabIndex = 13;
            this.ngListView1.UseCompatibleStateImageBehavior = false;
            this.ngListView1.View = System.Windows.Forms.View.Details;
            this.ngListView1.Visible = false;
            this.ngListView1.DoubleClick += new System.EventHandler(this.ngListView1_DoubleClick);
            this.ngListView1.SelectedIndexChanged += new System.EventHandler(this.ngListView1_SelectedIndexChanged);
            this.ngListView1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ngListView1_KeyDown);
            this.ngListView1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.ngListView1_KeyPress);
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Allergen";
            this.columnHeader1.Width = 32;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Description";
            this.columnHeader2.Width = 250;
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "BaseIngredient.ico");
            this.imageList1.Images.SetKeyName(1, "MedicationName.ico");
            this.imageList1.Images.SetKeyName(2, "AllergenGrp.ico");
            // 
            // radioDAM4oh
            // 
            this.radioDAM4oh.AutoSize = true;
            this.radioDAM4oh.BackColor = System.Drawing.Color.Transparent;
            this.radioDAM4oh.Location = new System.Drawing.Point(184, 25);
            this.radioDAM4oh.Margin = new System.Windows.Forms.Padding(2);
            this.radioDAM4oh.Name = "radioDAM4oh";
            this.radioDAM4oh.Size = new System.Drawing.Size(67, 17);
            this.radioDAM4oh.TabIndex = 12;
            this.radioDAM4oh.Text = "DAM 4.0";
            this.radioDAM4oh.UseVisualStyleBackColor = false;
            this.radioDAM4oh.Visible = false;
            this.radioDAM4oh.CheckedChanged += new System.EventHandler(this.UpdateListViewDisplay);
            // 
            // radioNG
            // 
            this.radioNG.AutoSize = true;
            this.radioNG.BackColor = System.Drawing.Color.Transparent;
            this.radioNG.Location = new System.Drawing.Point(127, 25);
            this.radioNG.Margin = new System.Windows.Forms.Padding(2);
            this.radioNG.Name = "radioNG";
            this.radioNG.Size = new System.Drawing.Size(41, 17);
            this.radioNG.TabIndex = 11;
            this.radioNG.Text = "NG";
            this.radioNG.UseVisualStyleBackColor = false;
            this.radioNG.Visible = false;
            this.radioNG.CheckedChanged += new System.EventHandler(this.UpdateListViewDisplay);
            // 
            // textBox1
            // 
            this.textBox1.HideSelection = false;
            this.textBox1.Location = new System.Drawing.Point(22, 124);
            this.textBox1.Margin = new System.Windows.Forms.Padding(2);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(507, 20);
            this.textBox1.TabIndex = 10;
            this.textBox1.Text = "<type 3 characters to begin>";
            this.textBox1.KeyUp += new System.Windows.Forms.KeyEventHandler(this.textBox1_KeyUp);
            this.textBox1.TextChanged += new System.EventHandler(this.UpdateListViewDisplay);
            // 
            // checkIngredient
            // 
            this.checkIngredient.AutoSize = true;
            this.checkIngredient.BackColor = System.Drawing.Color.Transparent;
            this.checkIngredient.Location = new System.Drawing.Point(26, 54);
            this.checkIngredient.Margin = new System.Windows.Forms.Padding(2);
            this.checkIngredient.Name = "checkIngredient";
            this.checkIngredient.Size = new System.Drawing.Size(100, 17);
            this.checkIngredient.TabIndex = 15;
            this.checkIngredient.Text = "Base Ingredient";
            this.checkIngredient.UseVisualStyleBackColor = false;
            this.checkIngredient.CheckedChanged += new System.EventHandler(this.UpdateListViewDisplay);
            // 
            // checkMedName
            // 
            this.checkMedName.AutoSize = true;
            this.checkMedName.BackColor = System.Drawing.Color.Transparent;
            this.checkMedName.Location = new System.Drawing.Point(127, 54);
            this.checkMedName.Margin = new System.Windows.Forms.Padding(2);
            this.checkMedName.Name = "checkMedName";
            this.checkMedName.Size = new System.Drawing.Size(109, 17);
            this.checkMedName.TabIndex = 15;
            this.checkMedName.Text = "Medication Name";
            this.checkMedName.UseVisualStyleBackColor = false;
            this.checkMedName.CheckedChanged += new System.EventHandler(this.UpdateListViewDisplay);
            // 
            // checkAllergen
            // 
            this.checkAllergen.AutoSize = true;
            this.checkAllergen.BackColor = System.Drawing.Color.Transparent;
            this.checkAllergen.Location = new System.Drawing.Point(236, 54);
            this.checkAllergen.Margin = new System.Windows.Forms.Padding(2);
            this.checkAllergen.Name = "checkAllergen";
            this.checkAllergen.Size = new System.Drawing.Size(96, 17);
            this.checkAllergen.TabIndex = 15;
            this.checkAllergen.Text = "Allergen Group";
            this.checkAllergen.UseVisualStyleBackColor = false;
            this.checkAllergen.CheckedChanged += new System.EventHandler(this.UpdateListViewDisplay);
            // 
            // groupBoxWithChamfer1
            // 
            this.groupBoxWithChamfer1.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxWithChamfer1.BackgroundBottomColor = System.Drawing.Color.FromArgb(192, 211, 243);
            this.groupBoxWithChamfer1.BackgroundTopColor = System.Drawing.Color.White;
            this.groupBoxWithChamfer1.BorderBottomColor = System.Drawing.Color.FromArgb(160, 181, 233);
            this.groupBoxWithChamfer1.BorderTopColor = System.Drawing.Color.FromArgb(234, 240, 251);
            this.groupBoxWithChamfer1.BorderWidth = 6;
            this.groupBoxWithChamfer1.ColorScheme = GalraNo.Controls.GroupBox.EnmColorScheme.Custom;
            this.groupBoxWithChamfer1.Controls.Add(this.radioEndsWith);
            this.groupBoxWithChamfer1.Controls.Add(this.radioContains);
            this.groupBoxWithChamfer1.Controls.Add(this.radioStartsWith);
            this.groupBoxWithChamfer1.Controls.Add(this.label2);
            this.groupBoxWithChamfer1.Controls.Add(this.textBox1);
            this.groupBoxWithChamfer1.Controls.Add(this.labelNoResults);
            this.groupBoxWithChamfer1.Controls.Add(this.label1);
            this.groupBoxWithChamfer1.Controls.Add(this.labelRowCount);
            this.groupBoxWithChamfer1.Controls.Add(this.buttonCancel);
            this.groupBoxWithChamfer1.Controls.Add(this.buttonOK);
            this.groupBoxWithChamfer1.Controls.Add(this.checkAllergen);
            this.groupBoxWithChamfer1.Controls.Add(this.checkMedName);
            this.groupBoxWithChamfer1.Controls.Add(this.radioNG);
            this.groupBoxWithChamfer1.Controls.Add(this.checkIngredient);
            this.groupBoxWithChamfer1.Controls.Add(this.radioDAM4oh);
            this.groupBoxWithChamfer1.Controls.Add(this.ngListView1);
            this.groupBoxWithChamfer1.FontColor = System.Drawing.Color.FromArgb(41, 78, 173);
            this.groupBoxWithChamfer1.ForeColor = System.Drawing.SystemColors.Desktop;
            this.groupBoxWithChamfer1.Location = new System.Drawing.Point(0, 0);
            this.groupBoxWithChamfer1.Margin = new System.Windows.Forms.Padding(2);
            this.groupBoxWithChamfer1.Name = "groupBoxWithChamfer1";
            this.groupBoxWithChamfer1.Padding = new System.Windows.Forms.Padding(2);
            this.groupBoxWithChamfer1.ShadowColor = System.Drawing.Color.FromArgb(128, 128, 128);
            this.groupBoxWithChamfer1.Size = new System.Drawing.Size(543, 414);
            this.groupBoxWithChamfer1.TabIndex = 16;
            this.groupBoxWithChamfer1.TabStop = false;
            this.groupBoxWithChamfer1.Text = "Select Allergy";
            // 
            // radioEndsWith
            // 
            this.radioEndsWith.AutoSize = true;
            this.radioEndsWith.Location = new System.Drawing.Point(223, 84);
            this.radioEndsWith.Margin = new System.Windows.Forms.Padding(2);
            this.radioEndsWith.Name = "radioEndsWith";
            this.radioEndsWith.Size = new System.Drawing.Size(84, 17);
            this.radioEndsWith.TabIndex = 24;
            this.radioEndsWith.Text = "\"Ends With\"";
            this.radioEndsWith.UseVisualStyleBackColor = true;
            this.radioEndsWith.CheckedChanged += new System.EventHandler(this.UpdateListViewDisplay);
            // 
            // radioContains
            // 
            this.radioContains.AutoSize = true;
            this.radioContains.Location = new System.Drawing.Point(148, 83);
            this.radioContains.Margin = new System.Windows.Forms.Padding(2);
            this.radioContains.Name = "radioContains";
            this.radioContains.Size = new System.Drawing.Size(76, 17);
            this.radioContains.TabIndex = 23;
            this.radioContains.Text = "\"Contains\"";
            this.radioContains.UseVisualStyleBackColor = true;
            this.radioContains.CheckedChanged += new System.EventHandler(this.UpdateListViewDisplay);
            // 
            // radioStartsWith
            // 
            this.radioStartsWith.AutoSize = true;
            this.radioStartsWith.Checked = true;
            this.radioStartsWith.Location = new System.Drawing.Point(62, 84);
            this.radioStartsWith.Margin = new System.Windows.Forms.Padding(2);
            this.radioStartsWith.Name = "radioStartsWith";
            this.radioStartsWith.Size = new System.Drawing.Size(87, 17);
            this.radioStartsWith.TabIndex = 22;
            this.radioStartsWith.TabStop = true;
            this.radioStartsWith.Text = "\"Starts With\"";
            this.radioStartsWith.UseVisualStyleBackColor = true;
            this.radioStartsWith.CheckedChanged += new System.EventHandler(this.UpdateListViewDisplay);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(26, 84);
            this.label2.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(32, 13);
            this.label2.TabIndex = 21;
            this.label2.Text = "Filter ";
            // 
            // labelNoResults
            // 
            this.labelNoResults.AutoSize = true;
            this.labelNoResults.Location = new System.Drawing.Point(23, 154);
            this.labelNoResults.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.labelNoResults.Name = "labelNoResults";
            this.labelNoResults.Size = new System.Drawing.Size(123, 13);
            this.labelNoResults.TabIndex = 20;
            this.labelNoResults.Text = "No Ingredients to display";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(23, 107);
            this.label1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(60, 13);
            this.label1.TabIndex = 19;
            this.label1.Text = "Description";
            // 
            // labelRowCount
            // 
            this.labelRowCount.AutoSize = true;
            this.labelRowCount.BackColor = System.Drawing.Color.Transparent;
            this.labelRowCount.Location = new System.Drawing.Point(20, 375);
            this.labelRowCount.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.labelRowCount.Name = "labelRowCount";
            this.labelRowCount.Size = new System.Drawing.Size(37, 13);
            this.labelRowCount.TabIndex = 16;
            this.labelRowCount.Text = "Rows:";
            // 
            // buttonCancel
            // 
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Location = new System.Drawing.Point(466, 375);
            this.buttonCancel.Margin = new System.Windows.Forms.Padding(2);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(63, 25);
            this.buttonCancel.TabIndex = 18;
            this.buttonCancel.Text = "Cancel";
            this.buttonCancel.UseVisualStyleBackColor = true;
            this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
            // 
            // buttonOK
            // 
            this.buttonOK.Location = new System.Drawing.Point(398, 375);
            this.buttonOK.Margin = new System.Windows.Forms.Padding(2);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Size = new System.Drawing.Size(63, 25);
            this.buttonOK.TabIndex = 17;
            this.buttonOK.Text = "OK";
            this.buttonOK.UseVisualStyleBackColor = true;
            this.buttonOK.Click += new System.EventHandler(this.buttonOK_Click);
            // 
            // DrugAllergyDlg
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.LemonChiffon;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(543, 417);
            this.Controls.Add(this.groupBoxWithChamfer1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Location = new System.Drawing.Point(166, 215);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "DrugAllergyDlg";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "DrugAllergyDlg";
            this.TransparencyKey = System.Drawing.Color.LemonChiffon;
            this.Load += new System.EventHandler(this.AllergyDlg_Load);
            this.groupBoxWithChamfer1.ResumeLayout(false);
            this.groupBoxWithChamfer1.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion
    }
}
