/*
 * Dialog that lets the user pick nodes from the routing tree of one message category, optionally
 * limited to the children of the node found at a given path. Callers set MessageCategory,
 * RootPath, AllowMultiSelect and Display before showing it, because OnLoad reads the category and
 * path once to build the list. After an OK result, SelectedItems returns the picked nodes.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Communications;

namespace GalraNo.GaldaRel.UI
{
	internal class frmRoutingTreePicklist : FormBase
	{
        /// <summary>
        /// This field and m_RootPath are read only in OnLoad, so setting them after the form has
        /// loaded does not rebuild the list.
        /// </summary>
        private MessageCategories m_MessageCategory;
        private string m_RootPath;
        
        public frmRoutingTreePicklist()
		{
			InitializeComponent();
		}

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            
            using (ClientDatabaseConnection cnn = new ClientDatabaseConnection())
            {
                GaldaRelRoutingTree loTree = new GaldaRelRoutingTree(cnn, Session.CurrentPractice.Id, m_MessageCategory);

                // With a null or empty path, the whole tree is offered. If the path matches no
                // node, the picklist is disabled and given no nodes. Otherwise only the matched
                // node's children are listed.
                if (string.IsNullOrEmpty(m_RootPath))
                {
                    m_ocxRoutingTreePicklist.Nodes = loTree;
                    m_ocxRoutingTreePicklist.Enabled = true;
                }
                else if (loTree.SelectNode(m_RootPath) == null)
                {
                    m_ocxRoutingTreePicklist.Enabled = false;
                }
                else
                {
                    m_ocxRoutingTreePicklist.Nodes = loTree.SelectNode(m_RootPath).ChildNodes;
                    m_ocxRoutingTreePicklist.Enabled = true;
                }
            }
        }

        public bool AllowMultiSelect
        {
            get
            {
                return m_ocxRoutingTreePicklist.AllowMultiSelect;
            }
            set
            {
                m_ocxRoutingTreePicklist.AllowMultiSelect = value;
            }
        }

        /// <summary>
        /// Exposes the picklist's Display dictionary keyed by node type. There is no setter, so
        /// callers can only change its entries.
        /// </summary>
        public System.Collections.Generic.Dictionary<GaldaRelRoutingNodeTypes, bool> Display
        {
            get
            {
                return m_ocxRoutingTreePicklist.Display;
            }
        }

        public MessageCategories MessageCategory
        {
            get
            {
                return m_MessageCategory;
            }
            set
            {
                m_MessageCategory = value;
            }
        }

        public string RootPath
        {
            get
            {
                return m_RootPath;
            }
            set
            {
                m_RootPath = value;
            }
        }

        /// <summary>
        /// Sets OK explicitly before closing, and the button also carries DialogResult.OK from the
        /// designer. Double-clicking an item takes the same path.
        /// </summary>
        private void m_btnOK_Click(object sender, System.EventArgs e)
        {
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void m_ocxRoutingTreePicklist_ItemDoubleClick(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// Hidden from the designer so it is never serialized into InitializeComponent. Read it
        /// after the dialog returns OK.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GaldaRelRoutingTree SelectedItems
        {
            get
            {
                return m_ocxRoutingTreePicklist.SelectedItems;
            }
        }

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
            this.m_pnlFormBottom = new System.Windows.Forms.Panel();
            this.m_btnOK = new System.Windows.Forms.Button();
            this.m_btnCancel = new System.Windows.Forms.Button();
            this.m_ocxRoutingTreePicklist = new ocxRoutingTreePicklist();
            this.m_pnlFormBottom.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxRoutingTreePicklist)).BeginInit();
            this.SuspendLayout();
            // 
            // m_pnlFormBottom
            // 
            this.m_pnlFormBottom.Controls.Add(this.m_btnOK);
            this.m_pnlFormBottom.Controls.Add(this.m_btnCancel);
            this.m_pnlFormBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.m_pnlFormBottom.Location = new System.Drawing.Point(0, 229);
            this.m_pnlFormBottom.Margin = new System.Windows.Forms.Padding(2);
            this.m_pnlFormBottom.Name = "m_pnlFormBottom";
            this.m_pnlFormBottom.Size = new System.Drawing.Size(356, 37);
            this.m_pnlFormBottom.TabIndex = 0;
            // 
            // m_btnOK
            // 
            this.m_btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.m_btnOK.Location = new System.Drawing.Point(207, 6);
            this.m_btnOK.Margin = new System.Windows.Forms.Padding(2);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(71, 26);
            this.m_btnOK.TabIndex = 1;
            this.m_btnOK.Text = "OK";
            this.m_btnOK.UseVisualStyleBackColor = true;
            this.m_btnOK.Click += new System.EventHandler(this.m_btnOK_Click);
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.Location = new System.Drawing.Point(284, 6);
            this.m_btnCancel.Margin = new System.Windows.Forms.Padding(2);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(71, 26);
            this.m_btnCancel.TabIndex = 0;
            this.m_btnCancel.Text = "Cancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            // 
            // m_ocxRoutingTreePicklist
            // 
            this.m_ocxRoutingTreePicklist.AllowMultiSelect = true;
            this.m_ocxRoutingTreePicklist.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxRoutingTreePicklist.Location = new System.Drawing.Point(0, 0);
            this.m_ocxRoutingTreePicklist.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.m_ocxRoutingTreePicklist.Name = "m_ocxRoutingTreePicklist";
            this.m_ocxRoutingTreePicklist.Size = new System.Drawing.Size(356, 229);
            this.m_ocxRoutingTreePicklist.TabIndex = 1;
            this.m_ocxRoutingTreePicklist.ItemDoubleClick += new System.EventHandler(this.m_ocxRoutingTreePicklist_ItemDoubleClick);
            // 
            // frmRoutingTreePicklist
            // 
            this.AcceptButton = this.m_btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.m_btnCancel;
            this.ClientSize = new System.Drawing.Size(356, 266);
            this.Controls.Add(this.m_ocxRoutingTreePicklist);
            this.Controls.Add(this.m_pnlFormBottom);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "frmRoutingTreePicklist";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Select Provider/Routing Group";
            this.m_pnlFormBottom.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxRoutingTreePicklist)).EndInit();
            this.ResumeLayout(false);
		}
		#endregion

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Panel m_pnlFormBottom;
        private ocxRoutingTreePicklist m_ocxRoutingTreePicklist;
        private System.Windows.Forms.Button m_btnOK;
        private System.Windows.Forms.Button m_btnCancel;
	}
}
