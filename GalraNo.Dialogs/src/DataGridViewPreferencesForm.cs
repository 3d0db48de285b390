/*
 * Lets the user pick which column names a grid shows, and in what order, by moving items between
 * an available list and an ordered display list. Names come in through a constructor or
 * AvailableColumns. SelectedColumns then moves matching names across, so it must be set after the
 * available list is filled. The add, remove and move handlers change only the two list views. OK
 * copies the display list's texts, in order, into _displayColumns, which the SelectedColumns
 * getter returns. Names given to RequireAtLeastOne limit what the remove handlers may take out of
 * the display list.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Dialogs
{
	/// <summary>
	/// Dialog for choosing and ordering the columns a grid displays.
	/// </summary>
	public class DataGridViewPreferencesForm : Form
	{
		private System.ComponentModel.IContainer components = null;
		private System.Windows.Forms.Label label1;
		private GalraNo.Controls.Grids.NGListView _availableColumnsListView;
		private System.Windows.Forms.Button _addButton;
		private System.Windows.Forms.Button _removeButton;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.ListView _displayColumnsListView;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Button _moveUpButton;
		private System.Windows.Forms.Button _moveDownButton;
		private System.Windows.Forms.Button _okButton;
		private System.Windows.Forms.Button _cancelButton;
		private System.Windows.Forms.GroupBox groupBox1;
		private Button _addAllButton;
		private Button _removeAllButton;

		/// <summary>
		/// Holds the result names. The SelectedColumns setter appends to it, and only OnOkClicked
		/// clears and refills it, so reading SelectedColumns before OK returns the preset names.
		/// </summary>
		private ArrayList _displayColumns = new ArrayList();
		/// <summary>
		/// Required column names, matched by exact item text. Filled only by the RequireAtLeastOne
		/// setter.
		/// </summary>
		private ArrayList _requireAtLeastOneColumn = new ArrayList();

		public DataGridViewPreferencesForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			
			_availableColumnsListView.View = System.Windows.Forms.View.Details;
			_availableColumnsListView.Sorting = System.Windows.Forms.SortOrder.Descending;
			_availableColumnsListView.SortedColumn = 0;
			_availableColumnsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
			// Clear drops both items and columns, so the single column added below is the only one
			// in each list.
			_availableColumnsListView.Clear();

			_displayColumnsListView.View = System.Windows.Forms.View.Details;
			_displayColumnsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
			_displayColumnsListView.Clear();

			ColumnHeader header = new ColumnHeader("Available");
			// A width of -2 makes the column size itself to fit its header text.
			header.Width = -2;
			_displayColumnsListView.Columns.Add(header);

			header = new ColumnHeader("Available");
			header.Width = -2;
			_availableColumnsListView.Columns.Add(header);
		}

		public DataGridViewPreferencesForm(string[] availableColumns) : this()
		{
			this.AvailableColumns = availableColumns;
		}
		
		/// <summary>
		/// Each column's HeaderText becomes an available item with image index 0; nothing is placed
		/// in the display list.
		/// </summary>
		public DataGridViewPreferencesForm(DataGridViewColumnCollection columns) : this()
		{
			ListViewItem item;

			foreach (DataGridViewColumn column in columns)
			{
				item = new ListViewItem(column.HeaderText, 0);
				_availableColumnsListView.Items.Add(item);
			}
		}

		/// <summary>
		/// Moves every available item whose text equals a name in the array. Names with no matching
		/// available item are kept in the array but show nowhere.
		/// </summary>
		private void PopulateDisplayColumns(ArrayList array)
		{
			foreach (string columnHeader in array)
			{
				foreach(ListViewItem item in _availableColumnsListView.Items)
				{
					if (item.Text == columnHeader)
					{
						item.Remove();
						_displayColumnsListView.Items.Add(item);
					}
				}
			}
		}

		public void SetFormColors()
		{
			this.groupBox1.BackColor = Color.FromArgb(192,211,243);
		}

		protected override void OnResize(EventArgs e)
		{
			try
			{
				base.OnResize (e);
				// Forces a full repaint so the gradient is redrawn across the new client area.
				this.Invalidate();
			}
			catch (Exception)
			{
			}
		}
		
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			try
			{
				// Paints white at the top fading to the same blue that SetFormColors gives
				// groupBox1, so the separator line blends in.
				System.Drawing.Drawing2D.LinearGradientBrush brush
					= new System.Drawing.Drawing2D.LinearGradientBrush(this.ClientRectangle, 
					Color.White, Color.FromArgb(192,211,243), 
					System.Drawing.Drawing2D.LinearGradientMode.Vertical);

				e.Graphics.FillRectangle(brush, this.ClientRectangle);

				brush.Dispose ();
			}
			catch (Exception)
			{
			}
		}

		private void OnFormLoad (object sender, EventArgs e)
		{
			this.SetFormColors();
		}

		/// <summary>
		/// Picks the item to select after the given one leaves its list: the next item, or the one
		/// before it when the item is last. With 3 items, index 0 gives index 1, and index 2 also
		/// gives index 1. With 0 or 1 items there is nothing left, so it returns null.
		/// </summary>
		private ListViewItem FindNearestItem(ListViewItem item)
		{
			try
			{
				ListView listView = item.ListView;
				ListViewItem nearestItem = null;

				if (listView.Items.Count == 0 || listView.Items.Count == 1)
				{
					return null;
				}

				if (listView.Items.Count > item.Index + 1)
				{
					nearestItem = listView.Items[item.Index+1];
				}
				else if (listView.Items.Count <= item.Index + 1)
				{
					nearestItem = listView.Items[listView.Items.Count-2];
				}

				return nearestItem;
			}
			catch (Exception)
			{
				return null;
			}
		}

		private void RemoveSelection (ListView listView)
		{
			foreach (ListViewItem item in listView.SelectedItems)
			{
				item.Selected = false;
			}		
		}

		private void OnAddClicked(object sender, System.EventArgs e)
		{
			if (_availableColumnsListView.SelectedItems.Count == 0)
			{
				return;
			}

			ListViewItem nearestItem = null;

			foreach(ListViewItem item in _availableColumnsListView.SelectedItems)
			{
				// Only the nearest item found for the last moved item is kept and selected.
				nearestItem = FindNearestItem(item);
				item.Remove();

				item.Selected = false;
				_displayColumnsListView.Items.Add(item);
			}

			if (nearestItem != null)
			{
				nearestItem.Selected = true;
			}

			// Button states are worked out again after every transfer, so an empty list disables
			// its outgoing buttons.
			this._removeAllButton.Enabled = _displayColumnsListView.Items.Count > 0;
			this._removeButton.Enabled = _displayColumnsListView.Items.Count > 0;
			this._addButton.Enabled = _availableColumnsListView.Items.Count > 0;
			this._addAllButton.Enabled = _availableColumnsListView.Items.Count > 0;
			// Items arrive in the display list unselected, so Remove acts only on what the user
			// picks there next.
			RemoveSelection(_displayColumnsListView);
		}

		/// <summary>
		/// Counts display items whose text is a required name. It is called once per item in the
		/// remove loop, so it reflects earlier removals.
		/// </summary>
		private int RequiredHeaderCount()
		{
			int requiredHeaderCount = 0;

			foreach (ListViewItem item in _displayColumnsListView.Items)
			{
				if (_requireAtLeastOneColumn.Contains(item.Text))
				{
					requiredHeaderCount++;
				}
			}

			return requiredHeaderCount;
		}

		private void OnRemoveClicked(object sender, System.EventArgs e)
		{
			if (_displayColumnsListView.SelectedItems.Count == 0)
			{
				return;
			}

			ListViewItem nearestItem = null;

			// See if required columns exist and whether or not we are deleting a 
			// required column and are down to our last required column.  If this
			// is the last required column, deleting it is not allowed.
			foreach(ListViewItem item in _displayColumnsListView.SelectedItems)
			{
				// A required item is kept only if it is the last required one left in the display
				// list. With two required items selected, the first is moved (count 2) and the
				// second is kept (count 1).
				if (_requireAtLeastOneColumn.Contains(item.Text) && RequiredHeaderCount() == 1)
				{
					continue;
				}

				nearestItem = FindNearestItem(item);
				item.Remove();

				item.Selected = false;
				_availableColumnsListView.Items.Add(item);
			}

			if (nearestItem != null)
			{
				nearestItem.Selected = true;
			}

			this._removeAllButton.Enabled = _displayColumnsListView.Items.Count > 0;
			this._removeButton.Enabled = _displayColumnsListView.Items.Count > 0;
			this._addButton.Enabled = _availableColumnsListView.Items.Count > 0;
			this._addAllButton.Enabled = _availableColumnsListView.Items.Count > 0;
		}

		private void OnMoveUpClicked(object sender, System.EventArgs e)
		{
			if (_displayColumnsListView.SelectedItems.Count == 0)
			{
				return;
			}

			int index;

			foreach(ListViewItem item in _displayColumnsListView.SelectedItems)
			{
				index = item.Index;
				item.Remove();

				// Each item moves one place up, and the top item stays at 0. Example: an item at 3
				// is removed and reinserted at 2.
				index = (index > 0) ? index - 1 : 0;

				_displayColumnsListView.Items.Insert(index, item);
			}
		}

		private void OnMoveDownClicked(object sender, System.EventArgs e)
		{
			if (_displayColumnsListView.SelectedItems.Count == 0)
			{
				return;
			}

			int index;

			foreach (ListViewItem item in _displayColumnsListView.SelectedItems)
			{
				index = item.Index;
				item.Remove();

				// After Remove the count has already dropped by one. Example: with 4 items, the
				// item at 1 goes back in at 2, while the last item (index 3, count now 3) goes
				// back in at 3, the end.
				index = (index < _displayColumnsListView.Items.Count) ? index + 1 : _displayColumnsListView.Items.Count;

				_displayColumnsListView.Items.Insert(index, item);
			}
		}

		/// <summary>
		/// The OK button's DialogResult closes the dialog after this runs. Cancel never reaches
		/// here, so _displayColumns keeps its earlier contents.
		/// </summary>
		private void OnOkClicked(object sender, System.EventArgs e)
		{
			_displayColumns.Clear();

			foreach (ListViewItem item in _displayColumnsListView.Items)
			{
				_displayColumns.Add(item.Text);
			}
		}

		private void OnAvailableSelectedItemsChanged(object sender, EventArgs e)
		{
			// Selecting in the available list clears the display list's selection, so the buttons
			// act on one side at a time.
			RemoveSelection(_displayColumnsListView);
		}

		private void OnAddAllClicked(object sender, EventArgs e)
		{
			if (_availableColumnsListView.Items.Count == 0)
			{
				return;
			}

			foreach (ListViewItem item in _availableColumnsListView.Items)
			{
				item.Remove();
				item.Selected = false;
				_displayColumnsListView.Items.Add(item);
			}

			this._removeAllButton.Enabled = _displayColumnsListView.Items.Count > 0;
			this._removeButton.Enabled = _displayColumnsListView.Items.Count > 0;
			this._addButton.Enabled = _availableColumnsListView.Items.Count > 0;
			this._addAllButton.Enabled = _availableColumnsListView.Items.Count > 0;
			RemoveSelection(_displayColumnsListView);
		}

		/// <summary>
		/// Unlike OnRemoveClicked, this keeps every required item, not just the last one.
		/// </summary>
		private void OnRemoveAllClicked(object sender, EventArgs e)
		{
			if (_displayColumnsListView.Items.Count == 0)
			{
				return;
			}

			foreach(ListViewItem item in _displayColumnsListView.Items)
			{
				// Only remove this if is not a required column
				if (!_requireAtLeastOneColumn.Contains(item.Text))
				{
					item.Remove();
					item.Selected = false;
					_availableColumnsListView.Items.Add(item);
				}
			}

			this._removeAllButton.Enabled = _displayColumnsListView.Items.Count > 0;
			this._removeButton.Enabled = _displayColumnsListView.Items.Count > 0;
			this._addButton.Enabled = _availableColumnsListView.Items.Count > 0;
			this._addAllButton.Enabled = _availableColumnsListView.Items.Count > 0;
		}

		public string[] SelectedColumns
		{
			get
			{
				// Returns an empty array if neither the setter nor OK has filled the list.
				return (string[]) _displayColumns.ToArray(typeof(string));
			}
			set
			{
				// AddRange appends rather than replaces, so setting this twice accumulates names.
				_displayColumns.AddRange(value);
				PopulateDisplayColumns(_displayColumns);
			}
		}

	public string[] RequireAtLeastOne
	{
		set
		{
			// Appends, so repeated sets add to the required names rather than replacing them.
			_requireAtLeastOneColumn.AddRange(value);
		}
	}

	public string[] AvailableColumns
	{
		set
		{
			ListViewItem item;

			foreach (string columnHeader in value)
			{
				// Appends to any items already present. Duplicate names become separate items.
				item = new ListViewItem(columnHeader, 0);
				_availableColumnsListView.Items.Add(item);
			}
		}
	}

	/// <summary> 
	/// Clean up any resources being used.
	/// </summary>
	protected override void Dispose( bool disposing )
	{
		if( disposing )
		{
			if(components != null)
			{
				components.Dispose();
			}
		}
		base.Dispose( disposing );
	}

	#region Windows Form Designer generated code
	/// <summary>
	/// Required method for Designer support - do not modify
	/// the contents of this method with the code editor.
	/// </summary>
	private void InitializeComponent()
	{
            this.label1 = new System.Windows.Forms.Label();
            this._availableColumnsListView = new GalraNo.Controls.Grids.NGListView();
            this._addButton = new System.Windows.Forms.Button();
            this._removeButton = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this._displayColumnsListView = new System.Windows.Forms.ListView();
            this.label3 = new System.Windows.Forms.Label();
            this._moveUpButton = new System.Windows.Forms.Button();
            this._moveDownButton = new System.Windows.Forms.Button();
            this._okButton = new System.Windows.Forms.Button();
            this._cancelButton = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this._addAllButton = new System.Windows.Forms.Button();
            this._removeAllButton = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Dock = System.Windows.Forms.DockStyle.Top;
            this.label1.Location = new System.Drawing.Point(0, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(448, 23);
            this.label1.TabIndex = 0;
            this.label1.Text = "Select displayable columns from the list below.";
            // 
            // _availableColumnsListView
            // 
            this._availableColumnsListView.AllowDrop = true;
            this._availableColumnsListView.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this._availableColumnsListView.FullRowSelect = true;
            this._availableColumnsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._availableColumnsListView.HideSelection = false;
            this._availableColumnsListView.Location = new System.Drawing.Point(7, 40);
            this._availableColumnsListView.LockColumnSize = false;
            this._availableColumnsListView.Name = "_availableColumnsListView";
            this._availableColumnsListView.ShowColumnToolTips = false;
            this._availableColumnsListView.Size = new System.Drawing.Size(169, 214);
            this._availableColumnsListView.SortedColumn = 0;
            this._availableColumnsListView.TabIndex = 1;
            this._availableColumnsListView.UseCompatibleStateImageBehavior = false;
            this._availableColumnsListView.View = System.Windows.Forms.View.Details;
            this._availableColumnsListView.SelectedIndexChanged += new System.EventHandler(this.OnAvailableSelectedItemsChanged);
            // 
            // _addButton
            // 
            this._addButton.Location = new System.Drawing.Point(182, 69);
            this._addButton.Name = "_addButton";
            this._addButton.Size = new System.Drawing.Size(84, 23);
            this._addButton.TabIndex = 2;
            this._addButton.Text = "Add ->";
            this._addButton.UseVisualStyleBackColor = true;
            this._addButton.Click += new System.EventHandler(this.OnAddClicked);
            // 
            // _removeButton
            // 
            this._removeButton.Location = new System.Drawing.Point(182, 98);
            this._removeButton.Name = "_removeButton";
            this._removeButton.Size = new System.Drawing.Size(84, 23);
            this._removeButton.TabIndex = 3;
            this._removeButton.Text = "<- Remove";
            this._removeButton.UseVisualStyleBackColor = true;
            this._removeButton.Click += new System.EventHandler(this.OnRemoveClicked);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Location = new System.Drawing.Point(7, 21);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(96, 13);
            this.label2.TabIndex = 4;
            this.label2.Text = "Available Columns:";
            // 
            // _displayColumnsListView
            // 
            this._displayColumnsListView.AllowDrop = true;
            this._displayColumnsListView.AutoArrange = false;
            this._displayColumnsListView.FullRowSelect = true;
            this._displayColumnsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._displayColumnsListView.HideSelection = false;
            this._displayColumnsListView.Location = new System.Drawing.Point(272, 40);
            this._displayColumnsListView.Name = "_displayColumnsListView";
            this._displayColumnsListView.Size = new System.Drawing.Size(169, 214);
            this._displayColumnsListView.TabIndex = 5;
            this._displayColumnsListView.UseCompatibleStateImageBehavior = false;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.BackColor = System.Drawing.Color.Transparent;
            this.label3.Location = new System.Drawing.Point(269, 21);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(157, 13);
            this.label3.TabIndex = 6;
            this.label3.Text = "Display these fields in this order:";
            // 
            // _moveUpButton
            // 
            this._moveUpButton.Location = new System.Drawing.Point(288, 260);
            this._moveUpButton.Name = "_moveUpButton";
            this._moveUpButton.Size = new System.Drawing.Size(75, 23);
            this._moveUpButton.TabIndex = 7;
            this._moveUpButton.Text = "Move Up";
            this._moveUpButton.UseVisualStyleBackColor = true;
            this._moveUpButton.Click += new System.EventHandler(this.OnMoveUpClicked);
            // 
            // _moveDownButton
            // 
            this._moveDownButton.Location = new System.Drawing.Point(369, 260);
            this._moveDownButton.Name = "_moveDownButton";
            this._moveDownButton.Size = new System.Drawing.Size(75, 23);
            this._moveDownButton.TabIndex = 8;
            this._moveDownButton.Text = "Move Down";
            this._moveDownButton.UseVisualStyleBackColor = true;
            this._moveDownButton.Click += new System.EventHandler(this.OnMoveDownClicked);
            // 
            // _okButton
            // 
            this._okButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this._okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this._okButton.Location = new System.Drawing.Point(288, 300);
            this._okButton.Name = "_okButton";
            this._okButton.Size = new System.Drawing.Size(75, 23);
            this._okButton.TabIndex = 9;
            this._okButton.Text = "OK";
            this._okButton.UseVisualStyleBackColor = true;
            this._okButton.Click += new System.EventHandler(this.OnOkClicked);
            // 
            // _cancelButton
            // 
            this._cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this._cancelButton.Location = new System.Drawing.Point(369, 300);
            this._cancelButton.Name = "_cancelButton";
            this._cancelButton.Size = new System.Drawing.Size(75, 23);
            this._cancelButton.TabIndex = 10;
            this._cancelButton.Text = "Cancel";
            this._cancelButton.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.Location = new System.Drawing.Point(-2, 292);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(454, 3);
            this.groupBox1.TabIndex = 11;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Select Display Columns";
            // 
            // _addAllButton
            // 
            this._addAllButton.Location = new System.Drawing.Point(182, 40);
            this._addAllButton.Name = "_addAllButton";
            this._addAllButton.Size = new System.Drawing.Size(84, 23);
            this._addAllButton.TabIndex = 12;
            this._addAllButton.Text = "Add All ->";
            this._addAllButton.UseVisualStyleBackColor = true;
            this._addAllButton.Click += new System.EventHandler(this.OnAddAllClicked);
            // 
            // _removeAllButton
            // 
            this._removeAllButton.Location = new System.Drawing.Point(182, 127);
            this._removeAllButton.Name = "_removeAllButton";
            this._removeAllButton.Size = new System.Drawing.Size(84, 23);
            this._removeAllButton.TabIndex = 13;
            this._removeAllButton.Text = "<- Remove All";
            this._removeAllButton.UseVisualStyleBackColor = true;
            this._removeAllButton.Click += new System.EventHandler(this.OnRemoveAllClicked);
            // 
            // DataGridViewPreferencesForm
            // 
            this.AcceptButton = this._okButton;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this._cancelButton;
            this.ClientSize = new System.Drawing.Size(448, 327);
            this.Controls.Add(this._removeAllButton);
            this.Controls.Add(this._addAllButton);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this._cancelButton);
            this.Controls.Add(this._okButton);
            this.Controls.Add(this._moveDownButton);
            this.Controls.Add(this._moveUpButton);
            this.Controls.Add(this.label3);
            this.Controls.Add(this._displayColumnsListView);
            this.Controls.Add(this.label2);
            this.Controls.Add(this._removeButton);
            this.Controls.Add(this._addButton);
            this.Controls.Add(this._availableColumnsListView);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DataGridViewPreferencesForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "View Preferences";
            this.Load += new System.EventHandler(this.OnFormLoad);
            this.ResumeLayout(false);
            this.PerformLayout();

	}
	#endregion
	}
}
