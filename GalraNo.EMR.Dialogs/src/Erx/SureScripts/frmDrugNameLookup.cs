/*
 * A drug-name search dialog that searches as soon as it loads, using the first word of the name it
 * was given. The Search button searches again with whatever is in the text box. Result rows go
 * into dsMeds and then into a tree, with one bold parent per run of equal med_name values and one
 * child per row. Double-clicking a child, or pressing OK on one, matches it back to its row by
 * medid, sets SelectedMedID and SelectedMedName, and closes the form. Errors are shown in a
 * message box and kept in ErrorMessage.
 */
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Erx.SureScripts
{
	/// <summary>
	/// Summary description for DrugLookup.
	/// </summary>
	public class frmDrugNameLookup : Form
	{
		/// <summary>
		/// Holds the last search results; GetSelectedDrug maps a child node's Tag back to a row of
		/// its first table, so it must match the tree that is shown.
		/// </summary>
		DataSet dsMeds;
		private TextBox EdMedName;
		private TreeView treeView1;
		private GalraNo.Controls.GroupBox.RoundedRectangularGroupBox roundedRectangularGroupBox1;
		private Button btnSearch;
		/// <summary>
		/// Both fonts stay null until the Load handler sets them, and the tree is built with them.
		/// </summary>
		Font TreeFont;
		Font BoldTreeFont;
		private Label lbItemCount;
		private Button btnOK;
		private GalraNo.Controls.GradientPanel gradientPanel1;
		string strSelectedMedName;
		string strSelectedMedID;
		string strMedToSearch;
		private Button btnCancel;

		public frmDrugNameLookup()
			: this(string.Empty)
		{

		}

		string ErrorMessage = string.Empty;

		public frmDrugNameLookup(string strDrugName)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			dsMeds = new DataSet();
			strMedToSearch = strDrugName;
			SelectedMedName = string.Empty;
			SelectedMedID = string.Empty;
		}

		/// <summary>
		/// Builds "function, newline, message", or "function: No message" when eEx is null, then
		/// stores it in ErrorMessage and shows it.
		/// </summary>
		private void CatchHandler(System.Exception eEx, string sFunction)
		{
			try
			{
				string sMsg;

				if (eEx == null)
				{
					// If the exception is null, this means you only want to display a message
					sMsg = sFunction + ": No message";
				}
				else
				{
					sMsg = string.Format("{0}\n{1}", sFunction, eEx.Message);
				}

				ErrorMessage = sMsg;

				MessageBox.Show(ErrorMessage);
			}
			catch (System.Exception ex)
			{
				ErrorMessage = ex.Message;
			}
		}

		public string SelectedMedID
		{
			get { return strSelectedMedID; }
			set { strSelectedMedID = value; }
		}
		public string SelectedMedName
		{
			get { return strSelectedMedName; }
			set { strSelectedMedName = value; }
		}

		private bool SearchForDrug()
		{
			try
			{
				treeView1.BeginUpdate();
				treeView1.Nodes.Clear();
				treeView1.EndUpdate();

				// Processes pending messages so the cleared tree repaints before the fetch runs.
				Application.DoEvents();
				treeView1.Visible = false;

				// Clear the item count since the tree control is not visible
				lbItemCount.Text = string.Empty;

				dsMeds.Clear();
				// An empty text box skips the fetch, which leaves the tree empty and the count
				// label blank.
				if (EdMedName.Text.Length > 0)
				{
					if (FetchMedications(EdMedName.Text, ref dsMeds))
					{
						// This counts rows, not drug names, so three rows for one med_name show "3
						// items found" under a single parent.
						string sMsg = string.Format("{0} items found", dsMeds.Tables[0].Rows.Count);
						lbItemCount.Text = sMsg;
						AddToTreeControl(ref dsMeds);
					}
					else
					{
						string sMsg = string.Format("{0} items found", 0);
						lbItemCount.Text = sMsg;
					}
				}
				treeView1.ExpandAll();

				// Ensure that the first node is visible
				if (treeView1.Nodes.Count > 0)
				{
					treeView1.Nodes[0].EnsureVisible();
				}

				treeView1.Visible = true;
				this.Cursor = Cursors.Default;

				return true;
			}
			catch (System.Exception eEx)
			{
				// Failures are reported under this label whether the search started from the
				// button or from the Load handler.
				CatchHandler(eEx, "btnSearch_Click");
				return false;
			}
		}

		private void btnSearch_Click(object sender, System.EventArgs e)
		{
			try
			{
				SearchForDrug();
			}
			catch (System.Exception eEx)
			{
				CatchHandler(eEx, "btnSearch_Click");
			}
		}

		/// <summary>
		/// This is the drug information to the tree control view object
		/// </summary>
		/// <PARAM name="dsMeds">DataSet</PARAM>
		private void AddToTreeControl(ref DataSet dsMeds)
		{
			try
			{
				// By default, this returns an empty string
				string msMedNameId = string.Empty;

				// By Default, this return an empty string
				string strCurrentMedName = string.Empty;

				// By Default, this object is null
				TreeNode pclsMedNode = null;

				// Grouping relies on the rows arriving ordered by med_name, because a new parent
				// starts whenever the name differs from the previous row. For example, rows A, A,
				// B, A give three parents: A, B, A.
				foreach (DataRow r in dsMeds.Tables[0].Rows)
				{
					string drugName = r["med_name"].ToString();
					if (drugName.CompareTo(strCurrentMedName) != 0)
					{
						pclsMedNode = new TreeNode();
						pclsMedNode.NodeFont = BoldTreeFont;

						strCurrentMedName = drugName;
						pclsMedNode.Text = drugName;
						pclsMedNode.Tag = r["med_name_id"];
						treeView1.Nodes.Add(pclsMedNode);
					}

					TreeNode pclsMedID = new TreeNode();
					pclsMedID.NodeFont = TreeFont;

					// Children carry medid as a string, which GetSelectedDrug compares against
					// each row; parents carry med_name_id instead.
					pclsMedID.Tag = r["medid"].ToString();

					// For example, strength "10", unit "MG" and form "TABLET" give "10 MG TABLET".
					msMedNameId = string.Format("{0} {1} {2}", r["med_strength"].ToString().Trim(),
																	r["med_strength_uom"].ToString().Trim(),
																	r["med_dosage_form_desc"].ToString().Trim());
					pclsMedID.Text = msMedNameId;

					// Any DEA class code other than "0" turns the child red, with a tooltip such
					// as "Schedule 2 medication" for code 2.
					if (r["med_ref_dea_class_code"].ToString().CompareTo("0") != 0)
					{
						string CSubstance = string.Format("Schedule {0} medication",
															r["med_ref_dea_class_code"].ToString());

						pclsMedID.ForeColor = Color.Red;
						pclsMedID.ToolTipText = CSubstance;
					}

					// If the first rows have an empty med_name, they match the initial empty name,
					// no parent is created, and those rows are left out of the tree.
					if (pclsMedNode != null)
					{
						pclsMedNode.Nodes.Add(pclsMedID);
					}
				}
			}
			catch (System.Exception eEx)
			{
				CatchHandler(eEx, "AddToTreeControl");
			}
		}

		private bool FetchMedications(string med_name, ref DataSet dsMeds)
		{
			try
			{
				RefillRequestDataAccess ezOrder = new RefillRequestDataAccess();

				// Exceptions are shown with their full text and treated as no results.
				return ezOrder.sp_MedNameSearch(med_name, ref dsMeds);
			}
			catch (System.Exception eEx)
			{
				MessageBox.Show(eEx.ToString(), "FetchMedications");

				return false;
			}
		}

		private void DrugLookup_Leave(object sender, System.EventArgs e)
		{
		}

		private void DrugLookup_Load(object sender, System.EventArgs e)
		{
			// The fonts must be captured before the search below, because AddToTreeControl assigns
			// them to nodes.
			TreeFont = treeView1.Font;
			BoldTreeFont = new Font(TreeFont.Name, TreeFont.Size, FontStyle.Bold);
			treeView1.Font = BoldTreeFont;

			treeView1.ShowNodeToolTips = true;

			#region Set controls values

			// Only the first space-separated word is searched, in upper case, so "amoxicillin 500
			// mg" searches "AMOXICILLIN", while the group box title keeps the full text.
			string[] strings = strMedToSearch.Split(' ');
			EdMedName.Text = strings[0].ToString().ToUpper();

			roundedRectangularGroupBox1.Text = string.Format("Matching {0}", strMedToSearch);
			#endregion

			// Set FlatStyle
			roundedRectangularGroupBox1.FlatStyle = FlatStyle.System;

			// Set back colors
			gradientPanel1.ColorBegin = SystemColors.Control;
			gradientPanel1.ColorEnd = SystemColors.Control;

			// Fire search
			SearchForDrug();
		}

		private void treeView1_DoubleClick(object sender, System.EventArgs e)
		{
			GetSelectedDrug();
		}

		/// <summary>
		/// This method return the drug that the user selected
		/// </summary>
		private void GetSelectedDrug()
		{
			try
			{
				if (treeView1.SelectedNode != null)
				{
					// Parent nodes carry no medid, so selecting one does nothing.
					if (treeView1.SelectedNode.Parent == null)
					{
						// Only child nodes can be selected so there is no med id, exit method
						return;
					}
				}

				TreeNode pclsMedId = treeView1.SelectedNode;
				if (pclsMedId == null)
				{
					return;
				}
				if (pclsMedId != null)
				{
					foreach (DataRow r in dsMeds.Tables[0].Rows)
					{
						if (r["medid"].ToString() == pclsMedId.Tag.ToString())                           
						{
							SelectedMedName = string.Format("{0}", r["medid_desc"].ToString());
							SelectedMedID = string.Format("{0}", r["medid"].ToString());
							break;
						}
					}
				}
				// The form closes only once SelectedMedName holds a non-empty description.
				if (SelectedMedName != string.Empty)
				{
					Close();
				}
			}
			catch (System.Exception eEx)
			{
				CatchHandler(eEx, "GetSelectedDrug");
			}
		}

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			GetSelectedDrug();
		}

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private IContainer components;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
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
			this.EdMedName = new System.Windows.Forms.TextBox();
			this.treeView1 = new System.Windows.Forms.TreeView();
			this.roundedRectangularGroupBox1 = new GalraNo.Controls.GroupBox.RoundedRectangularGroupBox();
			this.btnSearch = new System.Windows.Forms.Button();
			this.lbItemCount = new System.Windows.Forms.Label();
			this.btnOK = new System.Windows.Forms.Button();
			this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
			this.btnCancel = new System.Windows.Forms.Button();
			this.roundedRectangularGroupBox1.SuspendLayout();
			this.gradientPanel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// EdMedName
			// 
			this.EdMedName.Location = new System.Drawing.Point(17, 32);
			this.EdMedName.Name = "EdMedName";
			this.EdMedName.Size = new System.Drawing.Size(247, 20);
			this.EdMedName.TabIndex = 1;
			// 
			// treeView1
			// 
			this.treeView1.Location = new System.Drawing.Point(17, 58);
			this.treeView1.Name = "treeView1";
			this.treeView1.Size = new System.Drawing.Size(328, 444);
			this.treeView1.TabIndex = 0;
			this.treeView1.DoubleClick += new System.EventHandler(this.treeView1_DoubleClick);
			// 
			// roundedRectangularGroupBox1
			// 
			this.roundedRectangularGroupBox1.BackgroundBottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(137)))), ((int)(((byte)(162)))), ((int)(((byte)(226)))));
			this.roundedRectangularGroupBox1.BackgroundTopColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(242)))), ((int)(((byte)(252)))));
			this.roundedRectangularGroupBox1.BorderBottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(99)))), ((int)(((byte)(132)))), ((int)(((byte)(218)))));
			this.roundedRectangularGroupBox1.BorderTopColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
			this.roundedRectangularGroupBox1.BorderWidth = 6;
			this.roundedRectangularGroupBox1.ColorScheme = GalraNo.Controls.GroupBox.EnmColorScheme.Custom;
			this.roundedRectangularGroupBox1.Controls.Add(this.EdMedName);
			this.roundedRectangularGroupBox1.Controls.Add(this.treeView1);
			this.roundedRectangularGroupBox1.Controls.Add(this.btnSearch);
			this.roundedRectangularGroupBox1.FontColor = System.Drawing.Color.FromArgb(((int)(((byte)(41)))), ((int)(((byte)(78)))), ((int)(((byte)(173)))));
			this.roundedRectangularGroupBox1.Location = new System.Drawing.Point(12, 3);
			this.roundedRectangularGroupBox1.Name = "roundedRectangularGroupBox1";
			this.roundedRectangularGroupBox1.ShadowColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
			this.roundedRectangularGroupBox1.Size = new System.Drawing.Size(373, 509);
			this.roundedRectangularGroupBox1.TabIndex = 3;
			this.roundedRectangularGroupBox1.TabStop = false;
			// 
			// btnSearch
			// 
			this.btnSearch.Location = new System.Drawing.Point(270, 30);
			this.btnSearch.Name = "btnSearch";
			this.btnSearch.Size = new System.Drawing.Size(75, 23);
			this.btnSearch.TabIndex = 2;
			this.btnSearch.Text = "Search";
			this.btnSearch.UseVisualStyleBackColor = true;
			this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
			// 
			// lbItemCount
			// 
			this.lbItemCount.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.lbItemCount.AutoSize = true;
			this.lbItemCount.BackColor = System.Drawing.Color.Transparent;
			this.lbItemCount.Location = new System.Drawing.Point(21, 518);
			this.lbItemCount.Name = "lbItemCount";
			this.lbItemCount.Size = new System.Drawing.Size(0, 13);
			this.lbItemCount.TabIndex = 6;
			// 
			// btnOK
			// 
			this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(225, 518);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 5;
			this.btnOK.Text = "OK";
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// gradientPanel1
			// 
			this.gradientPanel1.ColorBegin = System.Drawing.Color.White;
			this.gradientPanel1.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
			this.gradientPanel1.Controls.Add(this.lbItemCount);
			this.gradientPanel1.Controls.Add(this.btnOK);
			this.gradientPanel1.Controls.Add(this.btnCancel);
			this.gradientPanel1.Controls.Add(this.roundedRectangularGroupBox1);
			this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal;
			this.gradientPanel1.Location = new System.Drawing.Point(0, 0);
			this.gradientPanel1.MatchParentSize = false;
			this.gradientPanel1.Name = "gradientPanel1";
			this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
			this.gradientPanel1.NGBorderWidth = 1;
			this.gradientPanel1.RoundedEdgeRadius = 0;
			this.gradientPanel1.Size = new System.Drawing.Size(394, 548);
			this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel1.TabIndex = 1;
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(307, 518);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 4;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			// 
			// frmDrugNameLookup
			// 
			this.AcceptButton = this.btnSearch;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(394, 548);
			this.Controls.Add(this.gradientPanel1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
			this.Name = "frmDrugNameLookup";
			this.Text = "Drug Lookup";
			this.Load += new System.EventHandler(this.DrugLookup_Load);
			this.roundedRectangularGroupBox1.ResumeLayout(false);
			this.roundedRectangularGroupBox1.PerformLayout();
			this.gradientPanel1.ResumeLayout(false);
			this.gradientPanel1.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion
	}
}
