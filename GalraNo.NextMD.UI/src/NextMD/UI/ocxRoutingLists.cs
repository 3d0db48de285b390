/*
 * Shows a user's message routing rules as a two-level tree and reports selections to listeners
 * through two events. Top-level nodes are keyed by MessageSubCategoryId and their child nodes by
 * OnlineIdentityId. PopulateWithData builds the tree once. UpdateCounts then reloads the counts
 * and rewrites node labels, bolding any node whose count is not zero. UpdateCounts needs both the
 * rules field and the keyed nodes that PopulateWithData creates, so it must run after a successful
 * population.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;

using GalraNo.NextMD.Communications;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.NextMD.UI
{
	/// <summary>
	/// message routing lists for the message center
	/// </summary>
	internal class ocxRoutingLists : ocxUserControlBase
	{
		/// <summary>
		/// Set to true only after the tree is built. A failure in either method clears it, so the
		/// next PopulateWithData call runs again.
		/// </summary>
		private bool m_HasBeenPopulated = false;

		/// <summary>
		/// Created by PopulateWithData. UpdateCounts dereferences it, so calling UpdateCounts
		/// before population fails inside its catch block.
		/// </summary>
		private UserRoutingRulesDictionary m_RoutingRules = null;

		private IContainer components = null;
		private Panel panelHeader;
		private TreeView tvCategories;
		private ImageList imageList1;
		private Label label1;
		private PictureBox pictureBox1;

		public event evtRoutingRuleSelected OnRoutingRuleSelected;
		public event evtRoutingRulesSelected OnRoutingRulesSelected;

		public ocxRoutingLists()
		{
			this.InitializeComponent();
			this.m_HasBeenPopulated = false;

			// The order of these adds fixes the image indexes: 0 is used for category nodes and 1
			// for identity nodes.
			this.imageList1.Images.Add(global::GalraNo.NextMD.UI.Properties.Resources.png_summary_16_6);
			this.imageList1.Images.Add(global::GalraNo.NextMD.UI.Properties.Resources.png_outbox_16_3);
		}

		/// <summary>
		/// populate the control with routing rule data
		/// </summary>
		public void PopulateWithData(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, MessageCategories categories, string userId, string nxPracticeId)
		{
			// A repeat call returns without reloading anything. Later count changes go through
			// UpdateCounts.
			if (this.m_HasBeenPopulated == true)
			{
				return;
			}
			
			try
			{
                this.label1.Text = "Routing Rule";
				this.m_RoutingRules = new UserRoutingRulesDictionary(cdb, userId, nxPracticeId, categories);
				this.m_RoutingRules.LoadCounts(cdb);

				TreeNode messageCategoryNode;
				TreeNode propertyNode;
				foreach (UserRoutingRule node in m_RoutingRules.Values)
				{
					messageCategoryNode = null;
					// Rules that share a sub-category id go under one top node, whose text comes
					// from the Name of the first such rule.
					if (!tvCategories.Nodes.ContainsKey(node.MessageSubCategoryId))
					{
						messageCategoryNode = tvCategories.Nodes.Add(node.MessageSubCategoryId, node.Name, 0, 0);
						messageCategoryNode.Tag = node.MessageSubCategoryId;
					}
					else
					{
						messageCategoryNode = tvCategories.Nodes[node.MessageSubCategoryId];
					}
					// The child key and its Tag both hold the identity id. UpdateCounts finds the
					// node by that key, and FireEvent reads the id back from the Tag.
					propertyNode = messageCategoryNode.Nodes.Add(node.OnlineIdentityId, node.OnlineIdentityName, 1, 1);

					propertyNode.Tag = node.OnlineIdentityId;
				}
				this.m_HasBeenPopulated = true;
                this.UpdateCounts(cdb);
                this.FireEvent(null);
			}
			catch (Exception ex)
			{
				ExceptionHandler.HandleException(ex);
				this.m_HasBeenPopulated = false;
			}
		}

		/// <summary>
		/// update our count displays
		/// </summary>
		public void UpdateCounts(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
		{
			try
			{
				this.tvCategories.SuspendLayout();

				this.m_RoutingRules.LoadCounts(cdb);

				
				// For example, two rules in sub-category A with counts 3 and 0 give "X (3)" in
				// bold and "Y" in regular type, and A's node reads "A-name (3)" in bold.
				Dictionary<string, int> countCategories = new Dictionary<string, int>();
				Dictionary<string, string> nameCategories = new Dictionary<string, string>();

				TreeNode categoryNode;
				TreeNode ownerNode;

				foreach (UserRoutingRule node in m_RoutingRules.Values)
				{
					// The keyed lookup expects the node that PopulateWithData created. A missing
					// key yields null, and the following access then throws into the catch block.
					categoryNode = this.tvCategories.Nodes[node.MessageSubCategoryId];
					if (countCategories.ContainsKey(node.MessageSubCategoryId) == false)
					{
						countCategories.Add(node.MessageSubCategoryId, 0);
						// The first rule seen for each sub-category supplies the name, which
						// matches the text PopulateWithData gave that node.
						nameCategories.Add(node.MessageSubCategoryId, node.Name);
					}
					ownerNode = categoryNode.Nodes[node.OnlineIdentityId];
					countCategories[node.MessageSubCategoryId] += node.Count;
					if (node.Count != 0)
					{
						Font font = new Font(tvCategories.Font, FontStyle.Bold);
						ownerNode.NodeFont = font;
						ownerNode.Text = node.OnlineIdentityName + " (" + node.Count.ToString() + ")";
					}
					else
					{
        				Font font = new Font(tvCategories.Font, FontStyle.Regular);
						ownerNode.NodeFont = font;
						ownerNode.Text = node.OnlineIdentityName;
					}
					ownerNode.Tag = node.OnlineIdentityId;
				}

				foreach (string key in countCategories.Keys)
				{
					categoryNode = this.tvCategories.Nodes[key];
					if (countCategories[key] != 0)
					{
						Font font = new Font(tvCategories.Font, FontStyle.Bold);
						categoryNode.NodeFont = font;
						categoryNode.Text = nameCategories[key] + " (" + countCategories[key].ToString() + ")";
					}
					else
					{
 						Font font = new Font(tvCategories.Font, FontStyle.Regular);
						categoryNode.NodeFont = font;
						categoryNode.Text = nameCategories[key];
					}
				}

				
                this.FireEvent(null);
			}
			catch (Exception ex)
			{
				ExceptionHandler.HandleException(ex);
				this.m_HasBeenPopulated = false;
			}
			finally
			{
				// Runs on failure too, so the tree's layout is always resumed.
				this.tvCategories.ResumeLayout();
			}
		}

		/// <summary>
		/// populate the control with routing rule data
		/// </summary>
		public void PopulateWithData(MessageCategories categories, string userId, string nxPracticeId)
		{
			// Checking here avoids opening a connection when the control is already populated.
			if (this.m_HasBeenPopulated == true)
			{
				return;
			}
			// The connection is disposed as soon as the inner call returns.
			using (GalraNo.NextMD.Data.ClientDatabaseConnection cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection())
			{
				this.PopulateWithData(cdb, categories, userId, nxPracticeId);
			}
		}

		/// <summary>
		/// flag to tell us we have been populated
		/// </summary>
		public bool HasBeenPopulated
		{
			get
			{
				return this.m_HasBeenPopulated;
			}
		}

		private void FireEvent(TreeNode node)
		{
			if (node == null)
			{
				return;
			}
			// A top-level node produces one rule per child. The child rules share the category
			// node's Tag as Id and its current text, which may include the count suffix, as Name.
			if (node.Parent == null)
			{
				if (OnRoutingRulesSelected != null)
				{
					UserRoutingRulesCollection urrc = new UserRoutingRulesCollection();

					foreach (TreeNode item in node.Nodes)
					{
						UserRoutingRule rule = new UserRoutingRule();
						rule.Id = node.Tag.ToString();
						rule.Name = node.Text;

						rule.OnlineIdentityId = item.Tag.ToString();
						rule.OnlineIdentityName = item.Text;
						urrc.Add(rule);
					}
					this.OnRoutingRulesSelected(urrc);
				}
			}
			else
			{
				// A child node produces a single rule, taking Id and Name from its parent.
				if (OnRoutingRuleSelected != null)
				{
					UserRoutingRule urr = new UserRoutingRule();
					urr.Id = node.Parent.Tag.ToString();
					urr.Name = node.Parent.Text;

					urr.OnlineIdentityId = node.Tag.ToString();
					urr.OnlineIdentityName = node.Text;
					this.OnRoutingRuleSelected(urr);
				}
			}
		}

		private void tvCategories_AfterSelect(object sender, TreeViewEventArgs e)
		{
			this.FireEvent(e.Node);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The header panel is docked at the top with a height of 25, the tree fills the rest of
		/// the control, and tree selections are routed to FireEvent through AfterSelect.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new Container();
			this.panelHeader = new Panel();
			this.tvCategories = new TreeView();
			this.imageList1 = new ImageList(this.components);
			this.pictureBox1 = new PictureBox();
			this.label1 = new Label();
			this.panelHeader.SuspendLayout();
			((ISupportInitialize)(this.pictureBox1)).BeginInit();
			this.SuspendLayout();
			// 
			// panelHeader
			// 
			this.panelHeader.Controls.Add(this.label1);
			this.panelHeader.Controls.Add(this.pictureBox1);
			this.panelHeader.Dock = DockStyle.Top;
			this.panelHeader.Location = new Point(0, 0);
			this.panelHeader.Name = "panelHeader";
			this.panelHeader.Size = new Size(150, 25);
			this.panelHeader.TabIndex = 0;
			// 
			// tvCategories
			// 
			this.tvCategories.Dock = DockStyle.Fill;
			this.tvCategories.ImageIndex = 0;
			this.tvCategories.ImageList = this.imageList1;
			this.tvCategories.Location = new Point(0, 25);
			this.tvCategories.Name = "tvCategories";
			this.tvCategories.SelectedImageIndex = 0;
			this.tvCategories.Size = new Size(150, 289);
			this.tvCategories.TabIndex = 1;
			this.tvCategories.AfterSelect += new TreeViewEventHandler(this.tvCategories_AfterSelect);
			// 
			// imageList1
			// 
			this.imageList1.ColorDepth = ColorDepth.Depth8Bit;
			this.imageList1.ImageSize = new Size(16, 16);
			this.imageList1.TransparentColor = Color.Transparent;
			// 
			// pictureBox1
			// 
			this.pictureBox1.Location = new Point(123, 3);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new Size(24, 18);
			this.pictureBox1.TabIndex = 0;
			this.pictureBox1.TabStop = false;
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new Point(3, 8);
			this.label1.Name = "label1";
			this.label1.Size = new Size(35, 13);
			this.label1.TabIndex = 1;
			this.label1.Text = "label1";
			// 
			// ocxRoutingLists
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add(this.tvCategories);
			this.Controls.Add(this.panelHeader);
			this.Name = "ocxRoutingLists";
			this.Size = new Size(150, 314);
			this.panelHeader.ResumeLayout(false);
			this.panelHeader.PerformLayout();
			((ISupportInitialize)(this.pictureBox1)).EndInit();
			this.ResumeLayout(false);
		}
	}
}
