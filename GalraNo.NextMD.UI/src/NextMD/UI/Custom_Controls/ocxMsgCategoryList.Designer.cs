namespace GalraNo.NextMD.UI.Custom_Controls
{
	partial class ocxMsgCategoryList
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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ocxMsgCategoryList));
			this.m_lvCategories = new System.Windows.Forms.ListView();
			this.m_ColDescription = new System.Windows.Forms.ColumnHeader();
			this.SuspendLayout();
			// 
			// m_lvCategories
			// 
			this.m_lvCategories.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.m_lvCategories.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.m_ColDescription});
			resources.ApplyResources(this.m_lvCategories, "m_lvCategories");
			this.m_lvCategories.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lvCategories.FullRowSelect = true;
			this.m_lvCategories.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
			this.m_lvCategories.Name = "m_lvCategories";
			this.m_lvCategories.UseCompatibleStateImageBehavior = false;
			this.m_lvCategories.View = System.Windows.Forms.View.Details;
			// 
			// m_ColDescription
			// 
			resources.ApplyResources(this.m_ColDescription, "m_ColDescription");
			// 
			// ocxMsgCategoryList
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.m_lvCategories);
			this.Name = "ocxMsgCategoryList";
			this.ResumeLayout(false);
		}

		#endregion

		private System.Windows.Forms.ListView m_lvCategories;
		private System.Windows.Forms.ColumnHeader m_ColDescription;
	}
}
