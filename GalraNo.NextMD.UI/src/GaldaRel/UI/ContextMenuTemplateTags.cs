/*
 * Builds a context menu of template tags, grouped into one submenu per category, and can append
 * standard edit commands for a text box. Each constructor loads a TextFileTemplateTagCollection
 * and turns every tag into a submenu item whose Tag carries the tag string; clicking it raises
 * OnAddTag with that string. Assigning TextBoxControl adds the edit entries the first time a
 * non-null text box is given, and later assignments only retarget them. When the menu opens, the
 * Undo entry is enabled from ExternalUndoEnabled and the text box's own undo state.
 */
using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Defines a contextual menu for a textbox control.
    /// </summary>
    internal class ContextMenuTemplateTags : ContextMenuStrip
    {
        /// <summary>
        /// Delegate action used to indicate that a tag has been chosen.
        /// </summary>
        public delegate void AddTag(string tagValue);
        /// <summary>
        /// Delegate action used to indicate that the undo is necessary
        /// </summary>
        public delegate void UndoAction();
        /// <summary>
        /// Fired when a tag has been chosen.
        /// </summary>
        public event AddTag OnAddTag;
        /// <summary>
        /// Fired when an undo is requested
        /// </summary>
        public event UndoAction OnUndo;

        /// <summary>
        /// Optional callback consulted in OnOpened; when it is left null, Undo is always shown
        /// enabled.
        /// </summary>
        public delegate bool CanUndo();
        public CanUndo ExternalUndoEnabled = null;
        /// <summary>
        /// Constructor
        /// </summary>
        public ContextMenuTemplateTags() : this(false) { }
        /// <summary>
        /// false selects the General category and true the Personal one; both lists also include
        /// the category enum's default value.
        /// </summary>
        public ContextMenuTemplateTags(bool usePersontData)
        {
            TextFileTemplateTagCollection tags;

            if (!usePersontData)
                tags = new TextFileTemplateTagCollection(new TextFileTemplateTag.TemplateCategory[] { default(TextFileTemplateTag.TemplateCategory), TextFileTemplateTag.TemplateCategory.General });
            else
                tags = new TextFileTemplateTagCollection(new TextFileTemplateTag.TemplateCategory[] { default(TextFileTemplateTag.TemplateCategory), TextFileTemplateTag.TemplateCategory.Personal });


            string[] cats = tags.Categories();
            // Categories come back as strings and serve both as menu captions and as the lookup
            // key for SelectByCategory.
            foreach (string cat in cats)
            {
                ToolStripMenuItem parentMI = new ToolStripMenuItem(cat);
                Items.Add(parentMI);
                TextFileTemplateTag[] templateTags = tags.SelectByCategory(cat);
                foreach (TextFileTemplateTag tag in templateTags)
                {
                    ToolStripMenuItem subMI = new ToolStripMenuItem(tag.Name);
                    subMI.Tag = tag.TagString;
                    subMI.Click += new EventHandler(itmD_Click);
                    parentMI.DropDownItems.Add(subMI);
                }
            }
        }

        /// <summary>
        /// Builds the menu the same way as above, but the caller chooses the categories.
        /// </summary>
        public ContextMenuTemplateTags(TextFileTemplateTag.TemplateCategory[] categories)
        {
            TextFileTemplateTagCollection tags = new TextFileTemplateTagCollection(categories);

            string[] cats = tags.Categories();
            foreach (string cat in cats)
            {
                ToolStripMenuItem parentMI = new ToolStripMenuItem(cat);
                Items.Add(parentMI);
                TextFileTemplateTag[] templateTags = tags.SelectByCategory(cat);
                foreach (TextFileTemplateTag tag in templateTags)
                {
                    ToolStripMenuItem subMI = new ToolStripMenuItem(tag.Name);
                    subMI.Tag = tag.TagString;
                    subMI.Click += new EventHandler(itmD_Click);
                    parentMI.DropDownItems.Add(subMI);
                }
            }
        }
        private TextBoxBase m_TextBox;
        /// <summary>
        /// Set once the edit entries have been appended, so repeated TextBoxControl assignments
        /// never duplicate them.
        /// </summary>
        private bool m_TxtBMenuesFlag = false;
        /// <summary>
        /// Position returned by Items.Add for the Undo entry; it stays correct only while no items
        /// are inserted before it.
        /// </summary>
        private int m_UndoInd;
        public TextBoxBase TextBoxControl
        {
            set
            {
                // A null value assigned before the first real text box adds no entries, but
                // m_TextBox is still set to null below.
                if (!m_TxtBMenuesFlag && value != null)
                {
                    this.Items.Add(new ToolStripSeparator());
                    // Items.Add returns the new item's position. For example, with three category
                    // items the separator lands at 3 and Undo at 4.
                    m_UndoInd = this.Items.Add(new ToolStripMenuItem("Undo", null,
                                       new System.EventHandler(undoHanlder), Keys.Control | Keys.Z));
                    this.Items.Add(new ToolStripSeparator());
                    this.Items.Add(new ToolStripMenuItem("Copy", null,
                                       new System.EventHandler(this.copyHandler), Keys.Control | Keys.C));
                    this.Items.Add(new ToolStripMenuItem("Cut", null,
                                       new System.EventHandler(this.cutHandler), Keys.Control | Keys.X));
                    this.Items.Add(new ToolStripMenuItem("Paste", null,
                                       new System.EventHandler(this.pasteHandler), Keys.Control | Keys.V));
                    this.Items.Add(new ToolStripSeparator());
                    this.Items.Add(new ToolStripMenuItem("Select All", null,
                                       new System.EventHandler(this.selectAllHandler), Keys.Control | Keys.A));

                    m_TxtBMenuesFlag = true;
                }

                m_TextBox = value;
            }
        }
        private void itmD_Click(object sender, EventArgs e)
        {
            if (OnAddTag != null)
            {
                // The Tag was set to the tag string at construction, so ToString returns it
                // unchanged.
                OnAddTag((sender as ToolStripMenuItem).Tag.ToString());
            }
        }

        private void undoHanlder(object sender, EventArgs e)
        {
            // OnUndo fires before the text box is touched, so the external undo runs first. Undo
            // then ClearUndo reverts the last edit and empties the buffer, which leaves CanUndo
            // false so a second Undo cannot re-apply the change.
            if (OnUndo != null) OnUndo();
            if (m_TextBox != null)
            {
                m_TextBox.Undo();
                m_TextBox.ClearUndo();
            }
        }

        private void copyHandler(object sender, EventArgs e)
        {
            if (m_TextBox != null) m_TextBox.Copy();
        }

        private void cutHandler(object sender, EventArgs e)
        {
            if (m_TextBox != null) m_TextBox.Cut();
        }

        private void pasteHandler(object sender, EventArgs e)
        {
            if (m_TextBox != null) m_TextBox.Paste();
        }

        private void selectAllHandler(object sender, EventArgs e)
        {
            if (m_TextBox != null) m_TextBox.SelectAll();
        }

        protected override void OnOpened(EventArgs e)
        {
            // Without a callback, Undo is enabled unconditionally. With one, it is set only after
            // the edit entries exist; for example, a text box that cannot undo still gets an
            // enabled Undo when the callback returns true.
            if (ExternalUndoEnabled == null)
                this.Items[m_UndoInd].Enabled = true;
            else if (m_TxtBMenuesFlag)
                this.Items[m_UndoInd].Enabled = (m_TextBox != null && m_TextBox.CanUndo) || ExternalUndoEnabled();
            base.OnOpened(e);
        }

    }
}
