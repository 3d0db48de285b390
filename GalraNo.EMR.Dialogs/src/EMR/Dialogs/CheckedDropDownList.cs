/*
 * Turns a ComboBox into a multi-select drop-down. The combo is forced to DropDownList style and
 * becomes the launch control of a popup that holds a CheckedListBox docked to fill it. Clicking
 * the combo or pressing a key on it shows the popup, which the base class handles. When the popup
 * loses activation, the checked items are joined into one summary string that becomes the combo's
 * only item and its text. Items are expected to be CheckedComboItem objects: their Text is what
 * the list shows and the summary joins, and their Key is what SetCheck matches on.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs
{
    public class CheckedDropDownList : PopupForm
    {

        #region Members
        private System.Windows.Forms.ComboBox m_comboBox;

        private System.ComponentModel.IContainer components = null;
        private string _sToolTip = string.Empty;

        #endregion

        #region Constructors

        public CheckedDropDownList(System.Windows.Forms.ComboBox control, System.Windows.Forms.Form frmParent)
            : base(control, frmParent)
        {

            this.DoubleBuffered = true;

            InitializeComponent();

            // The base constructor has already hooked this combo's Click and KeyDown to show the
            // popup; this field keeps the reference so OnDeactivate can rewrite the combo's items.
            m_comboBox = control;

            // DropDownList style stops typing into the combo, so its text can only come from the
            // summary item added in OnDeactivate.
            this.m_comboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;

            this.chkLstBox.IntegralHeight = false;




        }
        #endregion

        #region Protected Method Overrides

        /// <summary>
        /// Runs the base hide-and-refocus first, then rebuilds the combo from the checked items.
        /// Example: checking A and B gives "(2) A | B"; checking only A gives "A" with no count
        /// prefix; checking nothing leaves the combo with no items and its text unchanged.
        /// </summary>
        protected override void OnDeactivate(EventArgs e)
        {
            string sCboText = String.Empty;


            base.OnDeactivate(e);

            this.Focus();

            m_comboBox.Items.Clear();
            string sCount = string.Empty;
            if (this.chkLstBox.CheckedItems.Count > 1)
            {
                sCboText = "(" + this.chkLstBox.CheckedItems.Count.ToString() + ") ";
                sCount = sCboText;
            }


            foreach (Object itemChecked in this.chkLstBox.CheckedItems)
            {
                this._sToolTip = string.Empty;
                string sItemText = Convert.ToString(itemChecked);
                if (sItemText != string.Empty)
                {
                    // Comparing against sCount keeps a separator from following the "(n) " prefix
                    // or from starting the string.
                    if (sCboText != string.Empty && sCboText != sCount)
                    {
                        sCboText += " | ";
                    }
                    sCboText += sItemText;
                }

            }
            if (sCboText != string.Empty)
            {
                // Adding the summary as the combo's only item is what lets Text display it in
                // DropDownList style.
                m_comboBox.Items.Add(sCboText);
                m_comboBox.Text = sCboText;
                _sToolTip = sCboText;
            }


        }
        #endregion

        #region Public Items and methods

        public System.Windows.Forms.CheckedListBox.ObjectCollection Items
        {
            get
            {
                return this.chkLstBox.Items;
            }
        }
        public System.Windows.Forms.CheckedListBox CheckedListBox
        {
            get
            {
                return this.chkLstBox;
            }
        }



        /// <summary>
        /// Throws InvalidCastException if the entry at index is not a CheckedComboItem.
        /// </summary>
        public CheckedComboItem this[int index]
        {

            get { return (CheckedComboItem)this.chkLstBox.Items[index]; }

        }

        /// <summary>
        /// Matches by Key, using the passed item's Key.Equals, and checks only the first match;
        /// OnDeactivate then refreshes the combo text and also hides the popup. With no match
        /// nothing changes. A null item or Key, or a list entry met before the match that isn't a
        /// CheckedComboItem, ends in the rethrown Exception.
        /// </summary>
        public void SetCheck(CheckedComboItem item, bool value)
        {
            try
            {

                for (Int32 index = 0; index < this.chkLstBox.Items.Count; index++)
                {
                    CheckedComboItem e = (CheckedComboItem)this.chkLstBox.Items[index];
                    if (item.Key.Equals(e.Key))
                    {
                        this.chkLstBox.SetItemChecked(index, value);
                        this.OnDeactivate(new System.EventArgs());
                        return;
                    }
                }

            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }


        }



        #endregion
        #region Component Designer generated code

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

        private void InitializeComponent()
        {
            this.chkLstBox = new System.Windows.Forms.CheckedListBox();
            this.SuspendLayout();
            // 
            // chkLstBox
            // 
            this.chkLstBox.CheckOnClick = true;
            this.chkLstBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkLstBox.FormattingEnabled = true;
            this.chkLstBox.IntegralHeight = false;
            this.chkLstBox.Location = new System.Drawing.Point(0, 0);
            this.chkLstBox.Name = "chkLstBox";
            this.chkLstBox.Size = new System.Drawing.Size(232, 200);
            this.chkLstBox.TabIndex = 0;
            this.chkLstBox.ThreeDCheckBoxes = true;

            // 
            // CheckedDropDownList
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;

            this.ClientSize = new System.Drawing.Size(232, 200);
            this.Controls.Add(this.chkLstBox);
            this.Name = "CheckedDropDownList";
            this.ResumeLayout(false);


        }
        #endregion

        public System.Windows.Forms.CheckedListBox chkLstBox;

    }

    public class CheckedComboItem
    {
        #region Properties
        public string Text { get; set; }
        public object Key { get; set; }
        #endregion

        #region Methods
        /// <summary>
        /// The checked list displays this string, and OnDeactivate joins it into the summary; a
        /// null Text throws here.
        /// </summary>
        public override string ToString()
        {
            return Text.ToString();
        }
        #endregion

    }
}
