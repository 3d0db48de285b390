namespace GalraNo.NextMD.UI
{
	partial class ocxProviderList
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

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

		#region Component Designer generated code

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.m_DataLoader = new ocxAsyncLoader();
			this.m_ilImages = new System.Windows.Forms.ImageList(this.components);
			this.m_pnlBottom = new System.Windows.Forms.Panel();
			this.m_chkShowHidden = new System.Windows.Forms.CheckBox();
			this.m_pnlFill = new System.Windows.Forms.Panel();
			this.m_lblEnterSearchString = new System.Windows.Forms.Label();
			this.m_lvProviders = new System.Windows.Forms.ListView();
			this.m_ColRowHeader = new System.Windows.Forms.ColumnHeader();
			this.m_ColName = new System.Windows.Forms.ColumnHeader();
			this.m_pnlTop = new System.Windows.Forms.Panel();
			this.m_btnSearch = new System.Windows.Forms.Button();
			this.m_txtSearchString = new System.Windows.Forms.TextBox();
			this.m_lblSearch = new System.Windows.Forms.Label();
			this.m_Config = new GalraNo.GaldaRel.UI.GaldaRelConfig();
			this.m_ListViewPersist = new GalraNo.GaldaRel.UI.ListViewPersistenceManager();
			this.m_chkShowRenderingOnly = new System.Windows.Forms.CheckBox();
			((System.ComponentModel.ISupportInitialize)(this.m_DataLoader)).BeginInit();
			this.m_pnlBottom.SuspendLayout();
			this.m_pnlFill.SuspendLayout();
			this.m_pnlTop.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
			this.SuspendLayout();
			// 
			// m_DataLoader
			// 
			this.m_DataLoader.BackColor = System.Drawing.Color.Fuchsia;
			this.m_DataLoader.Location = new System.Drawing.Point(316, 181);
			this.m_DataLoader.Name = "m_DataLoader";
			this.m_DataLoader.Size = new System.Drawing.Size(89, 26);
			this.m_DataLoader.TabIndex = 0;
			this.m_DataLoader.Visible = false;
			// 
			// m_ilImages
			// 
			this.m_ilImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			this.m_ilImages.ImageSize = new System.Drawing.Size(16, 16);
			this.m_ilImages.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// m_pnlBottom
			// 
			this.m_pnlBottom.Controls.Add(this.m_chkShowHidden);
			this.m_pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.m_pnlBottom.Location = new System.Drawing.Point(0, 221);
			this.m_pnlBottom.Name = "m_pnlBottom";
			this.m_pnlBottom.Size = new System.Drawing.Size(408, 29);
			this.m_pnlBottom.TabIndex = 2;
			// 
			// m_chkShowHidden
			// 
			this.m_chkShowHidden.AutoSize = true;
			this.m_chkShowHidden.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.m_chkShowHidden.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_chkShowHidden.Location = new System.Drawing.Point(4, 5);
			this.m_chkShowHidden.Name = "m_chkShowHidden";
			this.m_chkShowHidden.Size = new System.Drawing.Size(113, 17);
			this.m_chkShowHidden.TabIndex = 0;
			this.m_chkShowHidden.Text = "Show hidden items";
			this.m_chkShowHidden.UseVisualStyleBackColor = true;
			// 
			// m_pnlFill
			// 
			this.m_pnlFill.Controls.Add(this.m_lblEnterSearchString);
			this.m_pnlFill.Controls.Add(this.m_lvProviders);
			this.m_pnlFill.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_pnlFill.Location = new System.Drawing.Point(0, 49);
			this.m_pnlFill.Name = "m_pnlFill";
			this.m_pnlFill.Size = new System.Drawing.Size(408, 172);
			this.m_pnlFill.TabIndex = 3;
			// 
			// m_lblEnterSearchString
			// 
			this.m_lblEnterSearchString.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.m_lblEnterSearchString.BackColor = System.Drawing.Color.Transparent;
			this.m_lblEnterSearchString.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblEnterSearchString.ForeColor = System.Drawing.Color.Blue;
			this.m_lblEnterSearchString.Location = new System.Drawing.Point(1, 24);
			this.m_lblEnterSearchString.Name = "m_lblEnterSearchString";
			this.m_lblEnterSearchString.Size = new System.Drawing.Size(405, 23);
			this.m_lblEnterSearchString.TabIndex = 3;
			this.m_lblEnterSearchString.Text = "Enter a search string";
			this.m_lblEnterSearchString.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.m_lblEnterSearchString.Visible = false;
			// 
			// m_lvProviders
			// 
			this.m_lvProviders.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.m_lvProviders.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.m_ColRowHeader,
            this.m_ColName});
			this.m_lvProviders.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_lvProviders.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lvProviders.FullRowSelect = true;
			this.m_lvProviders.Location = new System.Drawing.Point(0, 0);
			this.m_lvProviders.Name = "m_lvProviders";
			this.m_lvProviders.Size = new System.Drawing.Size(408, 172);
			this.m_lvProviders.SmallImageList = this.m_ilImages;
			this.m_lvProviders.TabIndex = 2;
			this.m_lvProviders.UseCompatibleStateImageBehavior = false;
			this.m_lvProviders.View = System.Windows.Forms.View.Details;
			// 
			// m_ColRowHeader
			// 
			this.m_ColRowHeader.Text = "";
			this.m_ColRowHeader.Width = 30;
			// 
			// m_ColName
			// 
			this.m_ColName.Text = "Name";
			this.m_ColName.Width = 300;
			// 
			// m_pnlTop
			// 
			this.m_pnlTop.Controls.Add(this.m_chkShowRenderingOnly);
			this.m_pnlTop.Controls.Add(this.m_btnSearch);
			this.m_pnlTop.Controls.Add(this.m_txtSearchString);
			this.m_pnlTop.Controls.Add(this.m_lblSearch);
			this.m_pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_pnlTop.Location = new System.Drawing.Point(0, 0);
			this.m_pnlTop.Name = "m_pnlTop";
			this.m_pnlTop.Size = new System.Drawing.Size(408, 49);
			this.m_pnlTop.TabIndex = 4;
			// 
			// m_btnSearch
			// 
			this.m_btnSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.m_btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.m_btnSearch.Font = new System.Drawing.Font("Arial Black", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_btnSearch.Location = new System.Drawing.Point(265, 20);
			this.m_btnSearch.Name = "m_btnSearch";
			this.m_btnSearch.Size = new System.Drawing.Size(25, 20);
			this.m_btnSearch.TabIndex = 5;
			this.m_btnSearch.Text = "…";
			this.m_btnSearch.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.m_btnSearch.UseVisualStyleBackColor = true;
			this.m_btnSearch.Click += new System.EventHandler(this.m_btnSearch_Click);
			// 
			// m_txtSearchString
			// 
			this.m_txtSearchString.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.m_txtSearchString.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_TextBox_Font;
			this.m_txtSearchString.Location = new System.Drawing.Point(3, 20);
			this.m_txtSearchString.Name = "m_txtSearchString";
			this.m_txtSearchString.Size = new System.Drawing.Size(259, 21);
			this.m_txtSearchString.TabIndex = 3;
			// 
			// m_lblSearch
			// 
			this.m_lblSearch.AutoSize = true;
			this.m_lblSearch.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblSearch.Location = new System.Drawing.Point(3, 4);
			this.m_lblSearch.Name = "m_lblSearch";
			this.m_lblSearch.Size = new System.Drawing.Size(41, 13);
			this.m_lblSearch.TabIndex = 4;
			this.m_lblSearch.Text = "Search";
			// 
			// m_Config
			// 
			this.m_Config.Schema = "Providers";
			this.m_Config.UserId = null;
			// 
			// m_ListViewPersist
			// 
			this.m_ListViewPersist.Enabled = true;
			this.m_ListViewPersist.ListView = this.m_lvProviders;
			this.m_ListViewPersist.PersistColumnPositions = true;
			this.m_ListViewPersist.PersistColumnWidths = true;
			// 
			// m_chkShowRenderingOnly
			// 
			this.m_chkShowRenderingOnly.AutoSize = true;
			this.m_chkShowRenderingOnly.Location = new System.Drawing.Point(94, 3);
			this.m_chkShowRenderingOnly.Name = "m_chkShowRenderingOnly";
			this.m_chkShowRenderingOnly.Size = new System.Drawing.Size(168, 17);
			this.m_chkShowRenderingOnly.TabIndex = 7;
			this.m_chkShowRenderingOnly.Text = "Show rendering providers only";
			this.m_chkShowRenderingOnly.UseVisualStyleBackColor = true;
			// 
			// ocxProviderList
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.m_pnlFill);
			this.Controls.Add(this.m_pnlTop);
			this.Controls.Add(this.m_pnlBottom);
			this.Controls.Add(this.m_DataLoader);
			this.Name = "ocxProviderList";
			this.Size = new System.Drawing.Size(408, 250);
			((System.ComponentModel.ISupportInitialize)(this.m_DataLoader)).EndInit();
			this.m_pnlBottom.ResumeLayout(false);
			this.m_pnlBottom.PerformLayout();
			this.m_pnlFill.ResumeLayout(false);
			this.m_pnlTop.ResumeLayout(false);
			this.m_pnlTop.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this)).EndInit();
			this.ResumeLayout(false);

		}

		#endregion
	}
}
