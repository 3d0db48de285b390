namespace GalraNo.EMR.Dialogs.Popups
{
    partial class DrugAllergyView
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private GalraNo.Controls.Grids.NGListView DrugAllergyListView;
        private System.Windows.Forms.ColumnHeader NameColumn;
        private System.Windows.Forms.ColumnHeader DescriptionColumn;
        private System.Windows.Forms.TextBox SearchTextBox;
        private System.Windows.Forms.CheckBox checkIngredient;
        private System.Windows.Forms.CheckBox checkMedName;
        private System.Windows.Forms.CheckBox checkAllergen;
        private GalraNo.Controls.GroupBox.GroupBoxWithChamfer DialogSpace;
        private System.Windows.Forms.Label labelRowCount;
        private System.Windows.Forms.Button buttonOK;
        private System.Windows.Forms.Button buttonCancel;
        private System.Windows.Forms.Label labelDesc;
        private System.Windows.Forms.Label labelNoResults;
        private System.Windows.Forms.ImageList IconList;
        private System.Windows.Forms.RadioButton radioEndsWith;
        private System.Windows.Forms.RadioButton radioContains;
        private System.Windows.Forms.RadioButton radioStartsWith;
        private System.Windows.Forms.Label labelFilter;
        private System.Windows.Forms.Timer _autoseachTimer;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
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
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DrugAllergyView));
            this.DrugAllergyListView = new GalraNo.Controls.Grids.NGListView();
            this.NameColumn = new System.Windows.Forms.ColumnHeader();
            this.DescriptionColumn = new System.Windows.Forms.ColumnHeader();
            this.IconList = new System.Windows.Forms.ImageList(this.components);
            this.SearchTextBox = new System.Windows.Forms.TextBox();
            this.checkIngredient = new System.Windows.Forms.CheckBox();
            this.checkMedName = new System.Windows.Forms.CheckBox();
            this.checkAllergen = new System.Windows.Forms.CheckBox();
            this.DialogSpace = new GalraNo.Controls.GroupBox.GroupBoxWithChamfer();
            this.radioEndsWith = new System.Windows.Forms.RadioButton();
            this.radioContains = new System.Windows.Forms.RadioButton();
            this.radioStartsWith = new System.Windows.Forms.RadioButton();
            this.labelFilter = new System.Windows.Forms.Label();
            this.labelDesc = new System.Windows.Forms.Label();
            this.labelRowCount = new System.Windows.Forms.Label();
            this.buttonCancel = new System.Windows.Forms.Button();
            this.buttonOK = new System.Windows.Forms.Button();
            this.labelNoResults = new System.Windows.Forms.Label();
            this._autoseachTimer = new System.Windows.Forms.Timer(this.components);
            this.DialogSpace.SuspendLayout();
            this.SuspendLayout();
            // 
            // DrugAllergyListView
            // 
            this.DrugAllergyListView.AlternatingBackColor = System.Drawing.SystemColors.Desktop;
            this.DrugAllergyListView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right));
            this.DrugAllergyListView.BackColor = System.Drawing.SystemColors.Window;
            this.DrugAllergyListView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.DrugAllergyListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.NameColumn,
            this.DescriptionColumn});
            this.DrugAllergyListView.FullRowSelect = true;
            this.DrugAllergyListView.GridLines = true;
            this.DrugAllergyListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.DrugAllergyListView.HideSelection = false;
            this.DrugAllergyListView.Location = new System.Drawing.Point(22, 146);
            this.DrugAllergyListView.LockColumnSize = false;
            this.DrugAllergyListView.Margin = new System.Windows.Forms.Padding(2);
            this.DrugAllergyListView.MultiSelect = false;
            this.DrugAllergyListView.Name = "DrugAllergyListView";
            this.DrugAllergyListView.Size = new System.Drawing.Size(507, 225);
            this.DrugAllergyListView.SmallImageList = this.IconList;
            this.DrugAllergyListView.SortedColumn = 0;
            this.DrugAllergyListView.TabIndex = 13;
            this.DrugAllergyListView.UseCompatibleStateImageBehavior = false;
            this.DrugAllergyListView.View = System.Windows.Forms.View.Details;
            this.DrugAllergyListView.Visible = false;
            this.DrugAllergyListView.DoubleClick += new System.EventHandler(this.DrugAllergyListView_DoubleClick);
            this.DrugAllergyListView.SelectedIndexChanged += new System.EventHandler(this.DrugAllergyListView_SelectedIndexChanged);
            this.DrugAllergyListView.KeyDown += new System.Windows.Forms.KeyEventHandler(this.DrugAllergyListView_KeyDown);
            this.DrugAllergyListView.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.DrugAllergyListView_KeyPress);
            // 
            // NameColumn
            // 
            this.NameColumn.Text = "Allergen";
            this.NameColumn.Width = 32;
            // 
            // DescriptionColumn
            // 
            this.DescriptionColumn.Text = "Allergen Type";
            this.DescriptionColumn.Width = 250;
            // 
            // IconList
            // 
            this.IconList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("IconList.ImageStream")));
            this.IconList.TransparentColor = System.Drawing.Color.Transparent;
            this.IconList.Images.SetKeyName(0, "BaseIngredient.ico");
            this.IconList.Images.SetKeyName(1, "MedicationName.ico");
            this.IconList.Images.SetKeyName(2, "AllergenGrp.ico");
            // 
            // SearchTextBox
            // 
            this.SearchTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.SearchTextBox.HideSelection = false;
            this.SearchTextBox.Location = new System.Drawing.Point(22, 124);
            this.SearchTextBox.Margin = new System.Windows.Forms.Padding(2);
            this.SearchTextBox.Name = "SearchTextBox";
            this.SearchTextBox.Size = new System.Drawing.Size(507, 20);
            this.SearchTextBox.TabIndex = 10;
            this.SearchTextBox.Text = "type 3 characters to begin";
            this.SearchTextBox.KeyDown += new System.Windows.Forms.KeyEventHandler(this.SearchTextBox_KeyUp);
            this.SearchTextBox.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.SearchTextBox_KeyPress);
            this.SearchTextBox.TextChanged += new System.EventHandler(this.DrugAllergyListView_Update);
            // 
            // checkIngredient
            // 
            this.checkIngredient.AutoSize = true;
            this.checkIngredient.BackColor = System.Drawing.Color.Transparent;
            this.checkIngredient.Location = new System.Drawing.Point(299, 53);
            this.checkIngredient.Margin = new System.Windows.Forms.Padding(2);
            this.checkIngredient.Name = "checkIngredient";
            this.checkIngredient.Size = new System.Drawing.Size(73, 17);
            this.checkIngredient.TabIndex = 15;
            this.checkIngredient.Text = "Ingredient";
            this.checkIngredient.UseVisualStyleBackColor = false;
            this.checkIngredient.CheckedChanged += new System.EventHandler(this.OnFilterChanged);
            // 
            // checkMedName
            // 
            this.checkMedName.AutoSize = true;
            this.checkMedName.BackColor = System.Drawing.Color.Transparent;
            this.checkMedName.Location = new System.Drawing.Point(299, 75);
            this.checkMedName.Margin = new System.Windows.Forms.Padding(2);
            this.checkMedName.Name = "checkMedName";
            this.checkMedName.Size = new System.Drawing.Size(109, 17);
            this.checkMedName.TabIndex = 15;
            this.checkMedName.Text = "Medication Name";
            this.checkMedName.UseVisualStyleBackColor = false;
            this.checkMedName.CheckedChanged += new System.EventHandler(this.OnFilterChanged);
            // 
            // checkAllergen
            // 
            this.checkAllergen.AutoSize = true;
            this.checkAllergen.BackColor = System.Drawing.Color.Transparent;
            this.checkAllergen.Location = new System.Drawing.Point(299, 97);
            this.checkAllergen.Margin = new System.Windows.Forms.Padding(2);
            this.checkAllergen.Name = "checkAllergen";
            this.checkAllergen.Size = new System.Drawing.Size(96, 17);
            this.checkAllergen.TabIndex = 15;
            this.checkAllergen.Text = "Allergen Group";
            this.checkAllergen.UseVisualStyleBackColor = false;
            this.checkAllergen.CheckedChanged += new System.EventHandler(this.OnFilterChanged);
            // 
            // DialogSpace
            // 
            this.DialogSpace.BackColor = System.Drawing.Color.Transparent;
            this.DialogSpace.BackgroundBottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
            this.DialogSpace.BackgroundTopColor = System.Drawing.Color.White;
            this.DialogSpace.BorderBottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(160)))), ((int)(((byte)(181)))), ((int)(((byte)(233)))));
            this.DialogSpace.BorderTopColor = System.Drawing.Color.FromArgb(((int)(((byte)(234)))), ((int)(((byte)(240)))), ((int)(((byte)(251)))));
            this.DialogSpace.BorderWidth = 6;
            this.DialogSpace.ColorScheme = GalraNo.Controls.GroupBox.EnmColorScheme.Generic;
            this.DialogSpace.Controls.Add(this.radioEndsWith);
            this.DialogSpace.Controls.Add(this.radioContains);
            this.DialogSpace.Controls.Add(this.radioStartsWith);
            this.DialogSpace.Controls.Add(this.labelFilter);
            this.DialogSpace.Controls.Add(this.SearchTextBox);
            this.DialogSpace.Controls.Add(this.labelDesc);
            this.DialogSpace.Controls.Add(this.labelRowCount);
            this.DialogSpace.Controls.Add(this.buttonCancel);
            this.DialogSpace.Controls.Add(this.buttonOK);
            this.DialogSpace.Controls.Add(this.checkAllergen);
            this.DialogSpace.Controls.Add(this.checkMedName);
            this.DialogSpace.Controls.Add(this.checkIngredient);
            this.DialogSpace.Controls.Add(this.DrugAllergyListView);
            this.DialogSpace.Controls.Add(this.labelNoResults);
            this.DialogSpace.Dock = System.Windows.Forms.DockStyle.Fill;
            this.DialogSpace.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.DialogSpace.FontColor = System.Drawing.Color.FromArgb(((int)(((byte)(41)))), ((int)(((byte)(78)))), ((int)(((byte)(173)))));
            this.DialogSpace.ForeColor = System.Drawing.SystemColors.ControlText;
            this.DialogSpace.Location = new System.Drawing.Point(0, 0);
            this.DialogSpace.Margin = new System.Windows.Forms.Padding(2);
            this.DialogSpace.Name = "DialogSpace";
            this.DialogSpace.Padding = new System.Windows.Forms.Padding(2);
            this.DialogSpace.ShadowColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.DialogSpace.Size = new System.Drawing.Size(543, 417);
            this.DialogSpace.TabIndex = 16;
            this.DialogSpace.TabStop = false;
            this.DialogSpace.Text = "Select Allergy";
            // 
            // radioEndsWith
            // 
            this.radioEndsWith.AutoSize = true;
            this.radioEndsWith.Location = new System.Drawing.Point(142, 97);
            this.radioEndsWith.Margin = new System.Windows.Forms.Padding(2);
            this.radioEndsWith.Name = "radioEndsWith";
            this.radioEndsWith.Size = new System.Drawing.Size(84, 17);
            this.radioEndsWith.TabIndex = 24;
            this.radioEndsWith.Text = "\"Ends With\"";
            this.radioEndsWith.UseVisualStyleBackColor = true;
            this.radioEndsWith.CheckedChanged += new System.EventHandler(this.OnFilterChanged);
            // 
            // radioContains
            // 
            this.radioContains.AutoSize = true;
            this.radioContains.Location = new System.Drawing.Point(142, 75);
            this.radioContains.Margin = new System.Windows.Forms.Padding(2);
            this.radioContains.Name = "radioContains";
            this.radioContains.Size = new System.Drawing.Size(76, 17);
            this.radioContains.TabIndex = 23;
            this.radioContains.Text = "\"Contains\"";
            this.radioContains.UseVisualStyleBackColor = true;
            this.radioContains.CheckedChanged += new System.EventHandler(this.OnFilterChanged);
            // 
            // radioStartsWith
            // 
            this.radioStartsWith.AutoSize = true;
            this.radioStartsWith.Checked = true;
            this.radioStartsWith.Location = new System.Drawing.Point(142, 53);
            this.radioStartsWith.Margin = new System.Windows.Forms.Padding(2);
            this.radioStartsWith.Name = "radioStartsWith";
            this.radioStartsWith.Size = new System.Drawing.Size(87, 17);
            this.radioStartsWith.TabIndex = 22;
            this.radioStartsWith.TabStop = true;
            this.radioStartsWith.Text = "\"Starts With\"";
            this.radioStartsWith.UseVisualStyleBackColor = true;
            this.radioStartsWith.CheckedChanged += new System.EventHandler(this.OnFilterChanged);
            // 
            // labelFilter
            // 
            this.labelFilter.AutoSize = true;
            this.labelFilter.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelFilter.Location = new System.Drawing.Point(238, 38);
            this.labelFilter.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.labelFilter.Name = "labelFilter";
            this.labelFilter.Size = new System.Drawing.Size(47, 16);
            this.labelFilter.TabIndex = 21;
            this.labelFilter.Text = "Filter ";
            // 
            // labelDesc
            // 
            this.labelDesc.AutoSize = true;
            this.labelDesc.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelDesc.Location = new System.Drawing.Point(23, 107);
            this.labelDesc.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.labelDesc.Name = "labelDesc";
            this.labelDesc.Size = new System.Drawing.Size(87, 16);
            this.labelDesc.TabIndex = 19;
            this.labelDesc.Text = "Description";
            // 
            // labelRowCount
            // 
            this.labelRowCount.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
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
            this.buttonCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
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
            this.buttonOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonOK.Location = new System.Drawing.Point(398, 375);
            this.buttonOK.Margin = new System.Windows.Forms.Padding(2);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Size = new System.Drawing.Size(63, 25);
            this.buttonOK.TabIndex = 17;
            this.buttonOK.Text = "OK";
            this.buttonOK.UseVisualStyleBackColor = true;
            this.buttonOK.Click += new System.EventHandler(this.buttonOK_Click);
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
            // _autoseachTimer
            // 
            this._autoseachTimer.Interval = 800;
            this._autoseachTimer.Tick += new System.EventHandler(this.OnAutoSearchTimer);
            // 
            // DrugAllergyView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(543, 417);
            this.Controls.Add(this.DialogSpace);
            this.ForeColor = System.Drawing.SystemColors.Window;
            this.Location = new System.Drawing.Point(166, 215);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(551, 451);
            this.Name = "DrugAllergyView";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "GalraNo - Allergy Selection";
            this.TransparencyKey = System.Drawing.Color.LemonChiffon;
            this.Load += new System.EventHandler(this.AllergyDlg_Load);
            this.DialogSpace.ResumeLayout(false);
            this.DialogSpace.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
