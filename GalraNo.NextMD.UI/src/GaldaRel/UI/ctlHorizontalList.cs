using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using System.Text;

namespace GalraNo.GaldaRel.UI 
{
    /// <summary>
    /// Displays a collection of items as a semicolon separated list.
    /// </summary>
    public class ctlHorizontalList : System.Windows.Forms.UserControl
    {		
		#region Class - HorizontalList.HorizontalListItemCollectionEventArgs
		/// <summary>
		/// Event Argument for HorizontalListItemCollection Changes.
		/// </summary>
		public class HorizontalListItemCollectionEventArgs : EventArgs
		{
			private int m_Index;
			private object m_Item;

			public HorizontalListItemCollectionEventArgs ( object item, int index )
			{
				m_Index = index;
				m_Item = item;
			}

			public int Index 
			{
				get{return m_Index;} 
			}
			public object Item
			{
				get{return m_Item;}
			}
		}
		#endregion

		#region Class - HorizontalListItemCollection
		/// <summary>
		/// Custom Collection for ctlHorizontalList Items.
		/// </summary>
		public class HorizontalListItemCollection : IList
		{
			#region Members
			private IList m_Items;
			#endregion

			#region Events
			/// <summary>
			/// Called when an object has been removed from the ctlHorizontalList.
			/// </summary>
			public event HorizontalListItemCollectionEventHandler ItemRemoved;

			/// <summary>
			/// Called when an object has been added to the ctlHorizontalList.
			/// </summary>
			public event HorizontalListItemCollectionEventHandler ItemAdded;

			/// <summary>
			/// Called when the entire ctlHorizontalList has been cleared.
			/// </summary>
			public event EventHandler Cleared;
			#endregion

			#region Constructor(s)
			/// <summary>
			/// Default public constructor.
			/// </summary>
			public HorizontalListItemCollection() : base()
			{
				m_Items = new ArrayList();
			}
			#endregion
			#region Methods - Private

			private void OnCleared()
			{
				if (this.Cleared!=null)
				{
					this.Cleared(this, EventArgs.Empty);
				}
			}
			
			private void OnItemAdded (object item, int index )
			{
				if (this.ItemAdded!=null)
				{
					ItemAdded(this, new HorizontalListItemCollectionEventArgs(item, index));
				}
			}
			private void OnItemRemoved (object item, int index )
			{
				if (this.ItemRemoved!=null)
				{
					ItemRemoved(this, new HorizontalListItemCollectionEventArgs(item, index));
				}
			}      
			#endregion

			#region IList Interface Members

			int System.Collections.IList.Add(object value)
			{
				// Add and Insert both raise ItemAdded with the position used, and the control
				// rebuilds its text from it.
				int index = m_Items.Add(value);
				this.OnItemAdded(value, index);
				return index;
			}

			void System.Collections.IList.Clear()
			{
				m_Items.Clear();			
				this.OnCleared();
			}

			bool System.Collections.IList.Contains(object value)
			{
				return m_Items.Contains(value);
			}

			int System.Collections.IList.IndexOf(object value)
			{
				return m_Items.IndexOf(value);
			}

			void System.Collections.IList.Insert(int index, object value)
			{
				m_Items.Insert(index, value);		
				this.OnItemAdded(value, index);
			}

			bool System.Collections.IList.IsFixedSize
			{
				get
				{
					return false;
				}
			}

			bool System.Collections.IList.IsReadOnly
			{
				get
				{
					return false;
				}
			}

			void System.Collections.IList.Remove(object value)
			{			
				// The index is taken before removal, so the event reports where the item was.
				int index = m_Items.IndexOf(value);
				m_Items.Remove(value);
				this.OnItemRemoved(value, index);
			}

			void System.Collections.IList.RemoveAt(int index)
			{
				// The value is read first, since it is gone after RemoveAt.
				object value = ((IList)this)[index];
				m_Items.RemoveAt(index);
				this.OnItemRemoved(value, index);
			}

			object System.Collections.IList.this[int index]
			{
				get
				{
					return m_Items[index];
				}
				set
				{					
					object oldValue = m_Items[index];
					m_Items[index] = value;
					this.OnItemRemoved(oldValue, index);
					this.OnItemAdded(value, index);
				}
			}

			#endregion

			#region ICollection Interface Members

			void System.Collections.ICollection.CopyTo(System.Array array, int index)
			{
				m_Items.CopyTo(array, index);
			}

			int System.Collections.ICollection.Count
			{
				get
				{
					return m_Items.Count;
				}
			}

			bool System.Collections.ICollection.IsSynchronized
			{
				get
				{
					return false;
				}
			}

			object System.Collections.ICollection.SyncRoot
			{
				get
				{
					return null;
				}
			}

			#endregion

			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return m_Items.GetEnumerator();
			}			
			#endregion

		}	
		#endregion
		
		#region Members

		public delegate void HorizontalListItemCollectionEventHandler(object sender, HorizontalListItemCollectionEventArgs e);

		private bool m_ReadOnly;
        private RichTextBox m_TextBox;
		private IList m_Items;
		private bool m_SelectionChangedEnabled = true;
		#endregion

		#region Events
		/// <summary>
		/// Called when the list has been cleared.
		/// </summary>
		public event EventHandler Cleared;
		
		/// <summary>
		/// Called when an item has been removed.
		/// </summary>
		public event HorizontalListEventHandler ItemRemoved;

		/// <summary>
		/// Called when an item has been added.
		/// </summary>
		public event HorizontalListEventHandler ItemAdded;

		/// <summary>
		/// Called when an item has been double clicked.
		/// </summary>
		public event HorizontalListEventHandler ItemDoubleClick;
		#endregion

		#region Constructor(s)
		/// <summary>
		/// Default Constructor.
		/// </summary>
		public ctlHorizontalList()
		{			
			this.InitializeComponent();

			m_ReadOnly = false;
			// The collection's members are explicit interface implementations, so it is cast to
			// subscribe to its events and used through IList.
			m_Items = new HorizontalListItemCollection();
			((HorizontalListItemCollection)(m_Items)).Cleared+=new EventHandler(m_Items_Cleared);
			((HorizontalListItemCollection)(m_Items)).ItemAdded+=new HorizontalListItemCollectionEventHandler(m_Items_ItemAdded);
			((HorizontalListItemCollection)(m_Items)).ItemRemoved+=new HorizontalListItemCollectionEventHandler(m_Items_ItemRemoved);
			m_TextBox.SelectionChanged+=new EventHandler(m_TextBox_SelectionChanged);
			m_TextBox.KeyUp+=new KeyEventHandler(m_TextBox_KeyUp);
			m_TextBox.DoubleClick+=new EventHandler(m_TextBox_DoubleClick);
			m_TextBox.KeyDown+=new KeyEventHandler(m_TextBox_KeyDown);
		}
		#endregion

		#region Methods - Override

		protected override void OnBackColorChanged(EventArgs e)
		{
			// A transparent back colour is replaced with the window colour. The assignment
			// re-enters this method once with that colour before it is passed to the text box.
			if (this.BackColor == Color.Transparent)
			{
				this.BackColor = SystemColors.Window;
			}
			m_TextBox.BackColor = this.BackColor;
			base.OnBackColorChanged (e);
		}
		
		protected override void OnEnabledChanged(EventArgs e)
		{
			m_TextBox.Enabled = this.Enabled;
			base.OnEnabledChanged (e);
		}

		protected override void OnFontChanged(EventArgs e)
		{
			m_TextBox.Font = this.Font; 
			base.OnFontChanged (e);
		}

		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus (e);
			
		}
		#endregion
		
		#region Methods
		/// <summary>
		/// Called when the list has been cleared.
		/// </summary>
		private void OnCleared()
		{
			if (this.Cleared!=null)
			{
				this.Cleared(this, EventArgs.Empty);
			}
		}
		/// <summary>
		/// Called when an item has been added to the list.
		/// </summary>
		/// <param name="item"></param>
		private void OnItemAdded(object item)
		{
			if (this.ItemAdded!=null)
			{
				ItemAdded(this, new HorizontalListEventArgs(item));
			}
		}
		/// <summary>
		/// Called when an item has been double clicked in the list.
		/// </summary>
		/// <param name="item"></param>
		private void OnItemDoubleClick(object item)
		{
			if (this.ItemDoubleClick!=null)
			{
				ItemDoubleClick(this, new HorizontalListEventArgs(item));
			}
		}
		/// <summary>
		/// Called when an item has been removed from the list.
		/// </summary>
		/// <param name="item"></param>
		private void OnItemRemoved(object item)
		{
			if (this.ItemRemoved!=null)
			{
				ItemRemoved(this, new HorizontalListEventArgs(item));
			}
		}
		/// <summary>
		/// Refreshes the text for the control based on the items in the control.
		/// </summary>
		private void RefreshText()
		{
			StringBuilder sb = new StringBuilder();
			if (m_Items.Count == 0)
			{				
				m_TextBox.Text = String.Empty;
				this.OnTextChanged(EventArgs.Empty);
				return; 
			}

			for (int i = 0 ; i < m_Items.Count ; i++)
			{
				// Items are joined with "; ", so "a", "b" and "c" show as "a; b; c". Semicolons
				// inside an item's ToString would shift the item start positions found from the text.
				sb.Append(m_Items[i].ToString());
				if (i != m_Items.Count - 1)
				{
					sb.Append("; ");
				}
			}

			string newText = sb.ToString();
			// TextChanged is raised only when the joined text really differs. The empty branch
			// above always raises it.
			bool fireTextChanged = !(newText.Equals(m_TextBox.Text));

			m_TextBox.Text = sb.ToString();


			if (fireTextChanged)
			{
				this.OnTextChanged(EventArgs.Empty);
			}

		}

		/// <summary>
		/// Iterates the text in the textbox and finds the character 
		/// index at which the provided item starts.
		/// </summary>
		/// <param name="itemIndex"></param>
		/// <returns></returns>
		private int FindIndexForItem (int itemIndex)
		{
			// A single item always starts at character 0, so the scan is skipped.
			if (m_Items.Count == 1)
			{
				return 0;
			}
			string text = m_TextBox.Text;
			int itemCount = 0;
			int returnIndex = 0;

			// Steps past each "; " separator until itemIndex of them are counted. The result lands
			// just after the semicolon, on the space; for "a; b" item 1 gives 2.
			for ( returnIndex = 0 ; itemCount < itemIndex ; returnIndex ++)
			{
				if (text[returnIndex] == ';')
				{
					itemCount ++;
				}
			}

			return returnIndex;
		}
		/// <summary>
		/// Iterates the text in the textbox and finds which item 
		/// the provided index is over.
		/// </summary>
		/// <param name="index"></param>
		/// <returns></returns>
		private int FindItemForIndex (int index)
		{
			if (m_Items.Count == 1)
			{
				return 0;
			}
			string text = m_TextBox.Text;
			int itemCount = 0;

			int end = 0;
			// Adds up the item lengths and "; " separators before the caret to get the item number.
			// For "a; b; c" a caret at 4 lies past the end of "a" at 1 and gives item 1.
			for (; itemCount < m_Items.Count - 1; itemCount++)
			{
				end += m_Items[itemCount].ToString().Length;
				if (index <= end)
				{
					break;
				}
				end += 2;
			}	
	
			return itemCount;
		}

		private int FindNextSep (int startingAt)
		{
			string text = m_TextBox.Text;
			for (int i = startingAt ; i < text.Length ; i++)
			{
				if (text[i] == ';')
				{
					// The returned end is past the semicolon, so a selection built from it
					// includes the separator.
					return i + 1;
				}
			}

			return -1;
		}
		#endregion

		#region Properties
		/// <summary>
		/// Returns the Items collection for the control.
		/// </summary>
		public IList Items
		{
			get
			{
				return m_Items;
			}
		}
		
		/// <summary>
		/// Determines if the Ctl is Read Only.
		/// </summary>
		public bool ReadOnly
		{
			// Blocks only the Delete and Backspace removal. Code can still change Items.
			set{m_ReadOnly = value;}
			get{return m_ReadOnly;}
		}
		
		#endregion

		#region Event Handlers

		private void m_Items_ItemRemoved(object sender, HorizontalListItemCollectionEventArgs e)
		{
			this.RefreshText();
			this.OnItemRemoved(e.Item);
		}

		private void m_Items_ItemAdded(object sender, HorizontalListItemCollectionEventArgs e)
		{
			this.RefreshText();
			this.OnItemAdded(e.Item);
		}

		private void m_Items_Cleared(object sender, EventArgs e)
		{
			this.RefreshText();
			this.OnCleared();
		}

		private void m_TextBox_DoubleClick(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(m_TextBox.Text))
			{
				return;
			}
			// Keeps SelectionChanged from reshaping the selection while it is set to the clicked
			// item.
			m_SelectionChangedEnabled = false;

			int itemIndex = this.FindItemForIndex(m_TextBox.SelectionStart);
			int charIndex = this.FindIndexForItem(itemIndex);
			int nextSepIndex = this.FindNextSep(charIndex);

			m_TextBox.SelectionStart = charIndex;
			
			if (nextSepIndex == -1)
			{
				m_TextBox.SelectionLength = m_TextBox.TextLength - charIndex;
			}
			else
			{
				m_TextBox.SelectionLength = nextSepIndex - charIndex;
			}

			// Reports the item from the collection, not the selected text.
			this.OnItemDoubleClick(this.m_Items[itemIndex]);

			m_SelectionChangedEnabled = true;

		}

		
		private void m_TextBox_KeyDown(object sender, KeyEventArgs e)
		{
			if (!m_ReadOnly)
			{
				// Swallows Delete and Backspace so the text box never edits the text itself. The
				// item is removed in KeyUp instead.
				e.Handled = (e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back);
			}
		}

		private void m_TextBox_KeyUp(object sender, KeyEventArgs e)
		{
			int itemIndex;
			int charIndex;
			switch (e.KeyCode)
			{
				case Keys.Back:
				case Keys.Delete:					
					if (!m_ReadOnly)
					{
						e.Handled = true;
						// When the whole text is selected, the list is cleared rather than one
						// item removed.
						if (m_TextBox.SelectionLength == m_TextBox.TextLength)
						{
							this.m_Items.Clear();
							return;
						}

						// Removes the item under the selection start. RemoveAt raises ItemRemoved,
						// which rebuilds the text.
						itemIndex = this.FindItemForIndex(m_TextBox.SelectionStart);
						m_Items.RemoveAt(itemIndex);
						this.RefreshText();
					}
					break;
				case Keys.Left:
					e.Handled = true;
					if (m_TextBox.SelectionLength == 0)
					{
						
						// Moves the caret one place left, never below 0. Only the move of
						// SelectionStart runs with the selection handler turned off.
						charIndex = m_TextBox.SelectionStart - 1;
						if (charIndex < 0)
						{
							charIndex = 0;
						}
						m_SelectionChangedEnabled = false;
						m_TextBox.SelectionStart = charIndex;
						m_SelectionChangedEnabled = true;
						m_TextBox.SelectionLength = 0;
					}
					else
					{
						charIndex = m_TextBox.SelectionStart - 1;
						if (charIndex < 0)
						{
							charIndex = 0;
						}
						m_SelectionChangedEnabled = false;
						m_TextBox.SelectionStart = charIndex;
						m_SelectionChangedEnabled = true;
						m_TextBox.SelectionLength = 0;
					}
					break;
			}			
		}

		private void m_TextBox_SelectionChanged(object sender, EventArgs e)
		{
			if (m_SelectionChangedEnabled )
			{
				// Setting SelectionStart and SelectionLength raises SelectionChanged again. The
				// flag stops this handler from re-entering itself.
				m_SelectionChangedEnabled = false;
				if (m_TextBox.SelectionLength>0)
				{
					// A drag or shift selection collapses to its end, so only whole items are ever
					// shown selected.
					m_TextBox.SelectionStart = m_TextBox.SelectionStart + m_TextBox.SelectionLength;
				}
				else
				{
					// A bare caret grows to cover the whole item under it, from its start up to
					// and including the next semicolon, or to the end of the text for the last
					// item.
					int itemIndex = this.FindItemForIndex(m_TextBox.SelectionStart);
					int charIndex = this.FindIndexForItem(itemIndex);
					int nextSepIndex = this.FindNextSep(charIndex);

					m_TextBox.SelectionStart = charIndex;
			
					if (nextSepIndex == -1)
					{
						m_TextBox.SelectionLength = m_TextBox.TextLength - charIndex;
					}
					else
					{
						m_TextBox.SelectionLength = nextSepIndex - charIndex;
					}
				}
				m_SelectionChangedEnabled = true;		
			}
		}

		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.m_TextBox = new RichTextBox();
            this.SuspendLayout();
            // 
            // m_TextBox
            // 
            this.m_TextBox.BackColor = System.Drawing.Color.White;
            this.m_TextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_TextBox.Location = new System.Drawing.Point(0, 0);
            this.m_TextBox.Name = "m_TextBox";
            this.m_TextBox.ReadOnly = true;
            this.m_TextBox.Size = new System.Drawing.Size(243, 23);
            this.m_TextBox.TabIndex = 0;
            this.m_TextBox.Text = "";
            // 
            // HorizontalList
            // 
            this.Controls.Add(this.m_TextBox);
            this.Name = "HorizontalList";
            this.Size = new System.Drawing.Size(243, 23);
            this.ResumeLayout(false);

		}
		#endregion

    }

	#region Class - HorizontalListEventArgs
	/// <summary>
	/// Represents an event argument for the HorizontalList Control.
	/// </summary>
	public class HorizontalListEventArgs : System.EventArgs
	{
		private object m_Item;
		public HorizontalListEventArgs (object item)
		{
			m_Item = item;
		}
		public object Item
		{
            get { return m_Item; }
		}
	}
	#endregion
}
