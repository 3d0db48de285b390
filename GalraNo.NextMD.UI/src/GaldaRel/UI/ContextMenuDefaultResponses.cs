/*
 * Builds a text box context menu with Undo, Copy, Cut, Paste and Select All entries that act on
 * the text box passed to LoadMenu. It also collects a de-duplicated list of data objects through
 * AddVariables. LoadMenu stores the category, practice, parent form and text box, then clears and
 * rebuilds the items. It must run before any menu command is clicked, because the handlers use
 * m_TextBox without a null check. AddVariables expands people and session globals into their
 * related objects and sends every result through AddVariable, which creates the list on first use.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Guardian;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Defines a contextual menu for a textbox control.
    /// </summary>
    internal class ContextMenuDefaultResponses : ContextMenuStrip
    {
        /// <summary>
        /// Delegate action used to indicate that the render process has been requested.
        /// </summary>
        public delegate void RenderDefaultMessage(GaldaRelPracticeDefaultResponse response);
        /// <summary>
        /// Delegate action used to indicate that the undo is necessary
        /// </summary>
        public delegate void UndoAction();
        /// <summary>
        /// Delegate action used to indicate that the a response has been selected and rendered.
        /// </summary>
        public delegate void RenderDefaultMessageText(string response);
        /// <summary>
        /// Fired when a response has been selected.
        /// </summary>
        public event RenderDefaultMessage OnRenderMessage;
        /// <summary>
        /// Fired when an undo is requested
        /// </summary>
        public event UndoAction OnUndo;
        /// <summary>
        /// Fired when a response's text has been selected and rendered.
        /// </summary>
        public event RenderDefaultMessageText OnRenderMessageText;
        /// <summary>
        /// Created on the first AddVariable call with a non-null object, so it stays null until
        /// then; Contains keeps duplicates out using the objects' equality.
        /// </summary>
        private List<NGWebObject> m_variablesData;
        private DefaultResponseCategory m_Category;
        private NGWebObject m_CurrentPractice;
        private FormBase m_ParentForm;
        private TextBox m_TextBox;


        public NGWebPerson CurrentPerson { get => m_CurrentPerson; set => m_CurrentPerson = value; }
        public GaldaRelProvider CurrentProvider { get => m_CurrentProvider; set => m_CurrentProvider = value; }
        public GaldaRelLocation CurrentLocation { get => m_CurrentLocation; set => m_CurrentLocation = value; }

        private NGWebPerson m_CurrentPerson;
        private GaldaRelProvider m_CurrentProvider;
        private GaldaRelLocation m_CurrentLocation;
        /// <summary>
        /// Constructor
        /// </summary>
        public ContextMenuDefaultResponses()
        {

        }

        internal void AddVariable(NGWebObject obj)
        {
            // Null objects are ignored rather than stored, and the list is allocated only when
            // there is something to add.
            if (obj == null) return;
            if (m_variablesData == null) m_variablesData = new List<NGWebObject>();
            if (!m_variablesData.Contains(obj))
                m_variablesData.Add(obj);
        }
        internal void AddVariables(params object[] parms)
        {
            if (parms == null || parms.Length == 0) return;
            foreach (object parm in parms)
            {
                if (parm == null) continue;
                // Each parameter is handled in its own try block, so a failing item is skipped
                // silently and the loop carries on. A value that is not a person, session globals
                // or NGWebObject fails the cast below and is dropped this way.
                try
                {
                    if (parm is NGWebPerson)
                    {
                        NGWebPerson person = (NGWebPerson)parm;
                        AddVariable(person);
                        // If any of the three child collections is not loaded, all children are
                        // loaded through a short-lived database connection that is disposed
                        // straight after. A failure here is swallowed by the catch below, after
                        // the person has already been added.
                        if (person.Addresses == null ||
                            person.EmailAddresses == null ||
                            person.PhoneNumbers == null)
                        {
                            using (GalraNo.NextMD.Data.ClientDatabaseConnection cdc = new GalraNo.NextMD.Data.ClientDatabaseConnection())
                            {
                                person.LoadChildren(cdc);
                            }
                        }
                        // Only the first address, e-mail address and phone number are added; empty
                        // or still-null collections add nothing.
                        if (person.Addresses != null && person.Addresses.Count > 0)
                        {
                            AddVariable(person.Addresses[0]);
                        }
                        if (person.EmailAddresses != null && person.EmailAddresses.Count > 0)
                        {
                            AddVariable(person.EmailAddresses[0]);
                        }
                        if (person.PhoneNumbers != null && person.PhoneNumbers.Count > 0)
                        {
                            AddVariable(person.PhoneNumbers[0]);
                        }
                    }
                    else if (parm is GaldaRelSessionGlobals)
                    {
                        GaldaRelSessionGlobals g = (GaldaRelSessionGlobals)parm;
                        // Each session object is added only when set, although AddVariable would
                        // also skip nulls.
                        if (g.CurrentUser != null) AddVariable(g.CurrentUser);
                        if (g.CurrentPractice != null) AddVariable(g.CurrentPractice);
                        if (g.CurrentEnterprise != null) AddVariable(g.CurrentEnterprise);
                        if (g.CurrentLocation != null) AddVariable(g.CurrentLocation);
                        if (g.CurrentProvider != null) AddVariable(g.CurrentProvider);
                    }
                    else
                    {
                        AddVariable((NGWebObject)parm);
                    }
                }
                catch { }
            }
        }
        /// <summary>
        /// Replaces the menu content on every call. The fields are overwritten and Items cleared
        /// before the edit entries are rebuilt, so calling it again for another text box retargets
        /// every handler.
        /// </summary>
        internal void LoadMenu(DefaultResponseCategory category, NGWebObject practice, NGWebObject currentUser, FormBase parent, TextBox txt)
        {
            m_Category = category;
            m_ParentForm = parent;
            m_CurrentPractice = practice;
            m_TextBox = txt;
            this.Items.Clear();

            AddDefaultMenuOptions();

            // AddDefaultMenuOptions always adds seven items, so this trailing separator is always
            // appended after them.
            if (this.Items.Count > 0)
            {
                ToolStripSeparator sep = new ToolStripSeparator();
                this.Items.Add(sep);
            }
        }

        private void AddDefaultMenuOptions()
        {
            // The shortcut keys only label and trigger these menu items; every handler acts on
            // m_TextBox as last set by LoadMenu.
            Items.Add(new ToolStripMenuItem("Undo", null, undoHanlder, Keys.Control | Keys.Z));
            Items.Add(new ToolStripSeparator());
            Items.Add(new ToolStripMenuItem("Copy", null, copyHandler, Keys.Control | Keys.C));
            Items.Add(new ToolStripMenuItem("Cut", null, cutHandler, Keys.Control | Keys.X));
            Items.Add(new ToolStripMenuItem("Paste", null, pasteHandler, Keys.Control | Keys.V));
            Items.Add(new ToolStripSeparator());
            Items.Add(new ToolStripMenuItem("Select All", null, selectAllHandler, Keys.Control | Keys.A));
        }

        private void undoHanlder(object sender, EventArgs e)
        {
            // The text box is reverted before OnUndo fires, so listeners see the text after the
            // undo.
            m_TextBox.Undo();
            if (OnUndo != null)
                OnUndo();
        }

        private void copyHandler(object sender, EventArgs e)
        {
            m_TextBox.Copy();
        }

        private void cutHandler(object sender, EventArgs e)
        {
            m_TextBox.Cut();
        }

        private void pasteHandler(object sender, EventArgs e)
        {
            m_TextBox.Paste();

        }

        private void selectAllHandler(object sender, EventArgs e)
        {
            m_TextBox.SelectAll();
        }


        /// <summary>
        /// Expects the clicked item's Tag to hold a GaldaRelPracticeDefaultResponse; the cast
        /// throws for any other type, while a null Tag is passed on as null.
        /// </summary>
        private void itm_Click(object sender, EventArgs e)
        {
            if (OnRenderMessage != null)
            {
                OnRenderMessage((GaldaRelPracticeDefaultResponse)(sender as ToolStripMenuItem).Tag);
            }
        }
    }
}
