/*
 * Shows patient education documents as a tree for the language chosen in a drop-down. Each
 * document's comma-separated Categories, Age and Gender values become nested group nodes, category
 * over age over gender, and copies of the document sit under each gender. The tree is built on
 * load and rebuilt whenever the language changes. Single clicks raise DocumentSelectedEvent and
 * double clicks on a document node raise DocumentChosenEvent. Group nodes have a null Tag and
 * document nodes carry their document, and the lookups depend on that difference.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace GalraNo.EMR.PatientEducation
{
    public class DocumentTreeControl : UserControl
    {
        /// <summary>
        /// A selection passes the node's Tag. For a group node that Tag is null.
        /// </summary>
        public delegate void DocumentSelectedHandler(object sender,PatientEducationDocument document);
        /// <summary>
        /// Raised only for document nodes, when the user double-clicks.
        /// </summary>
        public delegate void DocumentChosenHandler(object sender, PatientEducationDocument document);
                
        public event DocumentSelectedHandler DocumentSelectedEvent;
        public event DocumentChosenHandler DocumentChosenEvent;

        /// <summary>
        /// Only stored. The tree is selected from it once, in OnControlLoad.
        /// </summary>
        private PatientEducationDocument _selectedDocument;

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TreeView _documentTreeView;
        private GalraNo.Controls.GradientPanel gradientPanel1;
        private System.Windows.Forms.ComboBox _languageComboBox;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ImageList _smallImageList;

        public DocumentTreeControl()
        {
            InitializeComponent(); 
            // The language list is filled before the change handler is attached, so the initial
            // English selection does not trigger a reload.
            string[] langugeNames = Enum.GetNames(typeof(PatientEducationDocument.DocumentLanguage));
            _languageComboBox.Items.AddRange(langugeNames);
            _languageComboBox.SelectedItem = PatientEducationDocument.DocumentLanguage.English.ToString();
            _languageComboBox.SelectedIndexChanged += new EventHandler(OnSelectedLanguageChanged);
        }


        /// <summary>
        /// Clears the tree and rebuilds it for the current language while a progress dialog is
        /// shown. If no documents come back, the tree is left empty. Any failure closes the dialog
        /// and is rethrown, wrapped, for the caller to report.
        /// </summary>
        private void DisplayDocuments()
        {
            StatusForm statusDialog = null;
            try
            {                
                Cursor.Current = Cursors.WaitCursor;
                _documentTreeView.Nodes.Clear();
                statusDialog = new StatusForm("Searching for All Patient Education Documents", true);
                statusDialog.ProgressBar.Style = ProgressBarStyle.Marquee;
                statusDialog.Show();
                // Lets the status dialog paint before the blocking document fetch.
                Application.DoEvents();
                // The parse cannot miss, because the combo items come from Enum.GetNames.
                PatientEducationDocument.DocumentLanguage language = (PatientEducationDocument.DocumentLanguage)Enum.Parse(typeof(PatientEducationDocument.DocumentLanguage), _languageComboBox.SelectedItem.ToString());
                PatientEducationDocument[] allDocs = PatientEducationBroswerBO.Instance.GetAllDocuments(language);
                if (allDocs == null)
                {
                    if (statusDialog != null)
                    {
                        statusDialog.Dispose();
                        statusDialog = null;
                    }
                    Cursor.Current = Cursors.Default;
                    return;
                }
                statusDialog.MessageLabel.Text = "Loading Patient Education Documents";
                statusDialog.ProgressBar.Style = ProgressBarStyle.Continuous;
                statusDialog.ProgressBar.Minimum = 0;
                statusDialog.ProgressBar.Maximum = allDocs.Length;
                statusDialog.ProgressBar.Step = 1;
                Application.DoEvents();
                _documentTreeView.SuspendLayout();
                // Keyed by category text, so the top-level categories come out in sorted order and
                // each category gets one node.
                SortedList<string, TreeNode> categoryNodeList = new SortedList<string, TreeNode>();
                foreach (PatientEducationDocument doc in allDocs)
                {
                    // Example: Categories "Heart, Diet", Age "Adult" and Gender "Male,Female" put
                    // four copies of the document in the tree, 2 × 1 × 2.
                    string[] categories = doc.Categories.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                    foreach (string category in categories)
                    {
                        string categoryText = category.Trim();
                        if(categoryText == string.Empty)
                            continue;
                        TreeNode docNode = new TreeNode(doc.Title,(int)PatientEducationDocument.NodeType.DOCUMENT, (int)PatientEducationDocument.NodeType.DOCUMENT);
                        docNode.Tag = doc;
                        TreeNode categoyNode = null;
                        if(categoryNodeList.ContainsKey(categoryText))
                        {
                            categoyNode = categoryNodeList[categoryText];
                        }
                        else
                        {
                            categoyNode = new TreeNode(categoryText,(int)PatientEducationDocument.NodeType.GROUP, (int)PatientEducationDocument.NodeType.GROUP);
                            categoryNodeList.Add(categoryText,categoyNode);
                        }
                        // Unlike the category split, empty entries are kept here, so "Adult," also
                        // makes an age group with empty text.
                        string[] ages = doc.Age.Split(new char[] { ',' });
                        foreach (string age in ages)
                        {
                            string ageText = age.Trim();
                            TreeNode ageNode = FindSubGroupNode(categoyNode, ageText);                            
                            if (ageNode == null)
                            {
                                ageNode = new TreeNode(ageText, (int)PatientEducationDocument.NodeType.GROUP, (int)PatientEducationDocument.NodeType.GROUP);
                                categoyNode.Nodes.Add(ageNode);
                            }                            
                            string[] genders = doc.Gender.Split(new char[] { ',' });
                            foreach (string gender in genders)
                            {
                                string genderText = gender.Trim();
                                TreeNode genderNode = FindSubGroupNode(ageNode, genderText);                                
                                if (genderNode == null)
                                {
                                    genderNode = new TreeNode(genderText, (int)PatientEducationDocument.NodeType.GROUP, (int)PatientEducationDocument.NodeType.GROUP);
                                    ageNode.Nodes.Add(genderNode);
                                }
                                //Insert nodes sorted order.
                                int index = 0;
                                foreach (TreeNode node in genderNode.Nodes)
                                {
                                    if (String.Compare(node.Text, docNode.Text) > 0)
                                        break;
                                    index++;
                                }
                                // A clone is inserted because a TreeNode can belong to only one
                                // parent, and the same document appears under many gender groups.
                                genderNode.Nodes.Insert(index, (TreeNode)docNode.Clone());
                            }
                        }
                    }
                    statusDialog.ProgressBar.PerformStep();
                }
                // Root nodes are added only after every document is processed, in the list's
                // sorted key order.
                foreach (string key in categoryNodeList.Keys)
                {
                    _documentTreeView.Nodes.Add(categoryNodeList[key]);
                }
                _documentTreeView.ResumeLayout();
                _documentTreeView.PerformLayout();
                if (statusDialog != null)
                {
                    statusDialog.Close();
                    statusDialog.Dispose();
                    statusDialog = null;
                }
                Cursor.Current = Cursors.Default;
            }            
            catch(Exception ex)
            {
                if (statusDialog != null)
                {
                    statusDialog.Close();
                    statusDialog.Dispose();
                    statusDialog = null;
                }
                Cursor.Current = Cursors.Default;
                throw new Exception("Fail to display documents in treeview.", ex);
            }
        }
        /// <summary>
        /// Compares only the top-level node texts, exactly and case-sensitively. It returns null
        /// when nothing matches.
        /// </summary>
        public TreeNode FindCategoryNode(string category)
        {
            try
            {
                foreach (TreeNode tn in _documentTreeView.Nodes)
                {
                    if (tn.Text == category)
                    {
                        return tn;
                    }
                }
                return null;
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to find category", ex);
            }
        }
        /// <summary>
        /// Searches only direct children and skips nodes with a Tag, so a document titled like a
        /// group is never returned as that group.
        /// </summary>
        public TreeNode FindSubGroupNode(TreeNode rootNode, string groupName)
        {
            try
            {
                foreach (TreeNode tn in rootNode.Nodes)
                {
                    if(tn.Tag == null && tn.Text == groupName)
                    {
                        return tn;
                    }
                }
                return null;
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to find category", ex); 
            }
        }
        private void SelectDocument(PatientEducationDocument document)
        {
            if (document == null)
                return;
            if (_documentTreeView.Nodes.Count == 0)
                return;
            // Matches by title only. The first copy found in depth-first order is selected, even
            // though the same document may appear under several groups.
            TreeNode docNode = FindDocumentNode(_documentTreeView.Nodes[0], document.Title);
            if (docNode != null)
                _documentTreeView.SelectedNode = docNode;
        }
        /// <summary>
        /// Searches depth-first: the node itself, then its children, then its next sibling.
        /// Starting from the first root therefore covers the whole tree. The title match ignores
        /// case and only applies to nodes with a Tag.
        /// </summary>
        private TreeNode FindDocumentNode(TreeNode rootNode, string name)
        {
            if (rootNode == null)
                return null;
            if (rootNode.Tag != null && rootNode.Text.ToUpper() == name.ToUpper())
                return rootNode;
            foreach (TreeNode tn in rootNode.Nodes)
            {
                TreeNode foundNode = FindDocumentNode(tn, name);
                if (foundNode != null)
                    return foundNode;
            }
            return FindDocumentNode(rootNode.NextNode, name);
        }

        /// <summary>
        /// The tree must be built before the stored SelectedDocument can be selected in it. Errors
        /// are reported rather than thrown.
        /// </summary>
        private void OnControlLoad(object sender, EventArgs e)
        {
            try
            {
                this.DisplayDocuments();
                SelectDocument(this.SelectedDocument);
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail to load all documents into treeview");
            }
        }

        /// <summary>
        /// Changing the language rebuilds the whole tree, which drops the current selection.
        /// </summary>
        private void OnSelectedLanguageChanged(object sender, EventArgs e)
        {
            try
            {
                this.DisplayDocuments();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail to load documents for selected language");
            }
        }

        /// <summary>
        /// Every selection raises the event, group nodes included, in which case the document is
        /// null. Any exception from a subscriber is swallowed.
        /// </summary>
        private void OnDocumentNodeSelected(object sender, TreeViewEventArgs e)
        {
            try
            {
                if (e.Node == null)
                    return;
                if (DocumentSelectedEvent != null)
                    DocumentSelectedEvent(this,(PatientEducationDocument) e.Node.Tag);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Acts on the currently selected node, not on the node under the mouse, and ignores group
        /// nodes.
        /// </summary>
        private void OnDocumentNodeDoubleClicked(object sender, MouseEventArgs e)
        {
            try
            {
                TreeNode selectedNode = _documentTreeView.SelectedNode;
                if (selectedNode == null || selectedNode.Tag == null)
                    return;
                if (DocumentChosenEvent != null)
                    DocumentChosenEvent(this, (PatientEducationDocument)selectedNode.Tag);
            }
            catch (Exception)
            {
            }
        }

        public PatientEducationDocument SelectedDocument
        {
            get
            {
                return _selectedDocument;
            }
            set
            {
                _selectedDocument = value;
            }
        }
       

        /// <summary>
        /// Setting SelectedNode to null does not raise AfterSelect, so subscribers are not told
        /// about the cleared selection.
        /// </summary>
        public void ClearSelection() 
        {
            _documentTreeView.SelectedNode = null;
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
        /// Builds the layout: a tree below a language header, with the tree's double-click and
        /// after-select events and the control's Load event hooked up.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DocumentTreeControl));
            this._documentTreeView = new System.Windows.Forms.TreeView();
            this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
            this._languageComboBox = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this._smallImageList = new System.Windows.Forms.ImageList(this.components);
            this.gradientPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // _documentTreeView
            // 
            this._documentTreeView.Dock = System.Windows.Forms.DockStyle.Fill;
            this._documentTreeView.FullRowSelect = true;
            this._documentTreeView.HideSelection = false;
            this._documentTreeView.ImageIndex = 0;
            this._documentTreeView.ImageList = this._smallImageList;
            this._documentTreeView.Location = new System.Drawing.Point(0, 28);
            this._documentTreeView.Name = "_documentTreeView";
            this._documentTreeView.SelectedImageIndex = 0;
            this._documentTreeView.Size = new System.Drawing.Size(371, 122);
            this._documentTreeView.TabIndex = 0;
            this._documentTreeView.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OnDocumentNodeDoubleClicked);
            this._documentTreeView.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.OnDocumentNodeSelected);
            // 
            // gradientPanel1
            // 
            this.gradientPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradientPanel1.ColorBegin = System.Drawing.Color.White;
            this.gradientPanel1.ColorEnd = System.Drawing.Color.FromArgb(192, 211, 243);
            this.gradientPanel1.Controls.Add(this._languageComboBox);
            this.gradientPanel1.Controls.Add(this.label1);
            this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel1.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel1.MatchParentSize = false;
            this.gradientPanel1.Name = "gradientPanel1";
            this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel1.NGBorderWidth = 1;
            this.gradientPanel1.RoundedEdgeRadius = 0;
            this.gradientPanel1.Size = new System.Drawing.Size(371, 28);
            this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.TabIndex = 1;
            // 
            // _languageComboBox
            // 
            this._languageComboBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this._languageComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._languageComboBox.FormattingEnabled = true;
            this._languageComboBox.Location = new System.Drawing.Point(57, 4);
            this._languageComboBox.Name = "_languageComboBox";
            this._languageComboBox.Size = new System.Drawing.Size(309, 21);
            this._languageComboBox.TabIndex = 1;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Location = new System.Drawing.Point(4, 6);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(55, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Language";
            // 
            // _smallImageList
            // 
            this._smallImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_smallImageList.ImageStream")));
            this._smallImageList.TransparentColor = System.Drawing.Color.Transparent;
            this._smallImageList.Images.SetKeyName(0, "blank.ico");
            this._smallImageList.Images.SetKeyName(1, "folder.ico");
            this._smallImageList.Images.SetKeyName(2, "doc.ico");
            // 
            // DocumentTreeControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this._documentTreeView);
            this.Controls.Add(this.gradientPanel1);
            this.Name = "DocumentTreeControl";
            this.Size = new System.Drawing.Size(371, 150);
            this.Load += new System.EventHandler(this.OnControlLoad);
            this.gradientPanel1.ResumeLayout(false);
            this.gradientPanel1.PerformLayout();
            this.ResumeLayout(false);

        }
    }
}
