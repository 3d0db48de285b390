/*
 * Shows patient education HTML files in an embedded WebBrowser, with back, forward, print and
 * knowledge-base buttons on a tool strip. LoadDocument asks the PatientEducationBroswerBO
 * singleton for the file's full path, records the document in _viewHistory under that path's
 * LocalPath, and starts navigation. The Navigated handler then maps whatever URL the browser
 * reached back to a document, through the history or a database lookup by file name. It also
 * refreshes the buttons, audits new views and raises OnNavigated. The back and forward handlers
 * set flags that this handler reads and then resets, so history moves are not audited as views.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using GalraNo.Controls;

namespace GalraNo.EMR.PatientEducation
{
	/// <summary>
	/// Patient Education Material Browser.
	/// </summary>
	public class DocumentViewer : System.Windows.Forms.UserControl
	{
		#region Private Class-Variables

		/// <summary>
		/// Keyed by the browser URL's LocalPath; an entry is added only when its key is absent and
		/// none are removed, so revisiting a file restores its document without another lookup.
		/// </summary>
		private System.Collections.Generic.SortedList<string, PatientEducationDocument> _viewHistory;

		//Events
		public delegate void NavigateOut();
		/// <summary>
		/// Raised after back, forward, print or knowledge-base actions, once the browser call has
		/// been made but before the page has finished loading.
		/// </summary>
		public event NavigateOut OnNavigateOut;

		public delegate void NavigatedHandler();
		public event NavigatedHandler OnNavigated;

		PatientEducationDocument _activeDocument = null;
		/// <summary>
		/// Set by the back and forward click handlers and cleared in the finally of the Navigated
		/// handler, so each flag covers only the next navigation.
		/// </summary>
		bool _bBackClicked;
		bool _bForwardClicked;
		#endregion

		#region Private Fields

		/// <summary>
		/// Html Viewer.
		/// </summary>
		private System.Windows.Forms.WebBrowser _webBrowserControl;

		/// <summary>
		/// Document Tool Strip.
		/// </summary>
		private System.Windows.Forms.ToolStrip toolStrip2;

		/// <summary>
		/// Document Path Label.
		/// </summary>
		private System.Windows.Forms.ToolStripLabel _documentPathTsLabel;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Panel for the Title.
		/// </summary>
		private GalraNo.Controls.GradientPanel _titlePanel;

		/// <summary>
		/// Html Title
		/// </summary>
		private System.Windows.Forms.TextBox _titleTextBox;

		/// <summary>
		/// Title Label
		/// </summary>
		private System.Windows.Forms.Label label1;

		/// <summary>
		/// File Label
		/// </summary>
		private System.Windows.Forms.Label label2;

		private System.Windows.Forms.TextBox _filenameTextBox;

        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton btnForward;
        private System.Windows.Forms.ToolStripButton btnBack;
        private System.Windows.Forms.ToolStripButton btnPrint;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripLabel btnGoToWeb;
		#endregion
		
		#region Constructors and Destructors
		/// <summary>
		/// Default constructor
		/// </summary>
		public DocumentViewer()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Every button starts disabled; the Navigated handler enables each one from the
			// browser state.
			btnBack.Enabled = false;
			btnForward.Enabled = false;
			btnGoToWeb.Enabled = false;
			btnPrint.Enabled = false;

			// Blank Document Path Label
			_documentPathTsLabel.Text = "";
			// Disable keyboard shortcuts
			_webBrowserControl.WebBrowserShortcutsEnabled = false;

			_viewHistory = new SortedList<string, PatientEducationDocument>();

			// Hide Title Pane
			_titleTextBox.Visible = false;
			_filenameTextBox.Visible = false;
			// A height of 0 collapses the pane; ShowTitlePane changes only Visible and never this
			// height.
			_titlePanel.Height = 0;

			// Hide Labels
			label1.Visible = false;
			label2.Visible = false;

			// The first navigation is to about:blank, which the Navigated handler treats as blank,
			// so Print stays disabled.
			this.Clear();


		}
		#endregion

		public void LoadDocument(Guid ID)
		{
			// A null result from GetDocument reaches the overload below, which then only clears
			// the viewer.
			this.LoadDocument(PatientEducationBroswerBO.Instance.GetDocument(ID));
		}

		public void LoadDocument(PatientEducationDocument document)
		{
			// On success the wait cursor is reset in the Navigated handler's finally; the early
			// return for null relies on the about:blank navigation started by Clear to reach it.
			Cursor.Current = Cursors.WaitCursor;
			try
			{
				this.Clear();

				if (document == null)
					return;

				_activeDocument = document;

				// The path depends on both the file name and the document's language type.
				string fullPath = PatientEducationBroswerBO.Instance.GetDocumentFullPath(document.Filename, document.LanguageType);

				// This records the new file's path, as the browser's URL gives it once it is shown.
				if (Uri.TryCreate(fullPath, UriKind.Absolute, out Uri shown) && !_viewHistory.ContainsKey(shown.LocalPath))
					_viewHistory.Add(shown.LocalPath, _activeDocument);

				// Navigate returns before loading completes, so the history entry must already
				// exist when the Navigated handler looks it up.
				_webBrowserControl.Navigate(fullPath);                  
				_titleTextBox.Text = document.Title;
				_filenameTextBox.Text = document.Filename;
			}
			catch (Exception ex)
			{
				Cursor.Current = Cursors.Default;
				// The cursor is reset here because a failed load may raise no Navigated event.
				throw new Exception("Fail to load patient education document.", ex);
			}
		}

		/// <summary>
		/// Clears the WebBrowser control.
		/// </summary>
		public void Clear()
		{
			// A blank URL is neither in the history nor a file: URL, so the Navigated handler
			// leaves _activeDocument null.
			_webBrowserControl.Navigate("about:blank");
			_documentPathTsLabel.Text = "Document Viewer";
			_activeDocument = null;
		}


		private bool IsValidActiveDocument()
		{
			string path = _webBrowserControl.Document.Url.AbsoluteUri;
			bool qLocal = path.ToLower().Contains("file:");
			bool qFilename = Path.GetFileName(path).Contains("-us.htm");

			if(qLocal)
				return qFilename;

			return false;
		}

		/// <summary>
		/// True only for pages recorded in _viewHistory; it decides whether the knowledge-base
		/// button is enabled.
		/// </summary>
		public bool IsValidDocument()
		{
			if (_webBrowserControl.Url != null)
				return _viewHistory.ContainsKey(_webBrowserControl.Url.LocalPath);

			return false;
		}

		public bool ShowTitlePane
		{
			get
			{
				return this._titlePanel.Visible;
			}
			set
			{
				
				this._titlePanel.Visible = value;
			}
		}

		private void btnBack_Click(object sender, EventArgs e)
		{
			Cursor.Current = Cursors.WaitCursor;
			try
			{
				_bBackClicked = true;
				// The flag is set before GoBack so that the Navigated event this causes skips the
				// view audit.
				_webBrowserControl.GoBack();
				if (OnNavigateOut != null)
					OnNavigateOut();
			}
			catch (Exception ex)
			{
				Cursor.Current = Cursors.Default;
				throw ex;
			}
		}

		private void btnForward_Click(object sender, EventArgs e)
		{
			Cursor.Current = Cursors.WaitCursor;
			try
			{
				_bForwardClicked = true;
				_webBrowserControl.GoForward();
				if (OnNavigateOut != null)
					OnNavigateOut();
			}
			catch (Exception ex)
			{
				Cursor.Current = Cursors.Default;
				throw ex;
			}
		}

		/// <summary>
		/// Show the Online Document Page.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnGoToWeb_Click(object sender, EventArgs e)
		{
			Cursor.Current = Cursors.WaitCursor;
			try
			{
				if (_activeDocument == null)
				{
					MessageBox.Show(this, "No document selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
					return;
				}

				// The lookup uses the active document's file name; an empty or null path shows a
				// message and falls back to the general web URL, which is still opened.
				string path = PatientEducationBroswerBO.Instance.GetHealthWiseKnowlegebasePath(_activeDocument.Filename);

				if (path == null || path.Trim() == string.Empty)
				{
					MessageBox.Show(this, "No provider education documents found on this topic.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
					path = PatientEducationBroswerBO.Instance.GetWebURL();
				}
				
				_webBrowserControl.Navigate(path);

				if (OnNavigateOut != null)
					OnNavigateOut();
			}
			catch (Exception ex)
			{
				Cursor.Current = Cursors.Default;
				throw new Exception("Unable to navigate: ", ex);
			}
		}

		private string GetFileCode()
		{
			string fileCode = string.Empty;

			if (_activeDocument == null)
				return fileCode;

			if (!_activeDocument.DoesFileExist)
			{
				string tempCode = Path.GetFileNameWithoutExtension(_activeDocument.Filename);                
			}
			return fileCode;
		}

		/// <summary>
		/// Print current document.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnPrint_Click(object sender, EventArgs e)
		{
            // The print is audited with the page title before the dialog opens, so it is recorded
            // even if the dialog is cancelled.
            PatientEducationBroswerBO.AuditPrint(_webBrowserControl.DocumentTitle);
            _webBrowserControl.ShowPrintDialog();
            if (OnNavigateOut != null)
                OnNavigateOut();
		}

		public PatientEducationDocument GetCurrentDocument()
		{
			return _activeDocument;
		}

		private void _webBrowserControl_Navigated(object sender, WebBrowserNavigatedEventArgs e)
		{
			try
			{
				// A path already in the history gives its document straight back.
				if (_viewHistory.ContainsKey(_webBrowserControl.Url.LocalPath))
					_activeDocument = _viewHistory[_webBrowserControl.Url.LocalPath];
				else if (IsValidActiveDocument())
				{
					// The file name is lowercased and compared with the active document's
					// lowercased file name; the database is queried only when they differ or no
					// document is active.
					string filename = Path.GetFileName(_webBrowserControl.Url.LocalPath).ToLower();
					if (_activeDocument == null || Path.GetFileName(_activeDocument.Filename).ToLower() != filename)
						_activeDocument = PatientEducationDbHelper.Instance.GetDocument(filename);
					// The ContainsKey test above keeps this Add from hitting a duplicate key.
					if (_activeDocument != null)
						_viewHistory.Add(_webBrowserControl.Url.LocalPath, _activeDocument);
				}
				else
					_activeDocument = null;

                // Button states follow the browser's own history after every navigation.
                btnBack.Enabled = _webBrowserControl.CanGoBack;
                btnForward.Enabled = _webBrowserControl.CanGoForward;
                btnGoToWeb.Enabled = this.IsValidDocument();

                // The about:blank page shown by Clear keeps Print disabled.
                bool isBlankURL = _webBrowserControl.Document.Url.AbsoluteUri.Contains("about:blank");
                btnPrint.Enabled = !isBlankURL;
				_documentPathTsLabel.Text = _webBrowserControl.DocumentTitle;

                // Only real pages reached without the back or forward buttons are audited as
                // views.
                if (!isBlankURL && !_bBackClicked && !_bForwardClicked)
                    PatientEducationBroswerBO.AuditView(_webBrowserControl.DocumentTitle);

				if (OnNavigated != null)
					OnNavigated();
			}
			catch (Exception ex)
			{
				// Errors are reported through ErrorHandler and not thrown out of the event
				// handler.
				ErrorHandler.HandleException(ex, "Navigate failed.");
			}
			finally
			{
				// Flags and cursor are reset even after a failure so the next navigation starts
				// clean.
				_bBackClicked = false;
				_bForwardClicked = false;
				Cursor.Current = Cursors.Default;
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The browser is disposed explicitly as well as the designer container.
			if ( disposing && _webBrowserControl != null )
			{
				_webBrowserControl.Dispose();
			}
			if( disposing && components != null )
			{
				components.Dispose();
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DocumentViewer));
            this._webBrowserControl = new System.Windows.Forms.WebBrowser();
            this.toolStrip2 = new System.Windows.Forms.ToolStrip();
            this._documentPathTsLabel = new System.Windows.Forms.ToolStripLabel();
            this.btnPrint = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.btnForward = new System.Windows.Forms.ToolStripButton();
            this.btnBack = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.btnGoToWeb = new System.Windows.Forms.ToolStripLabel();
            this._titlePanel = new GalraNo.Controls.GradientPanel();
            this.label2 = new System.Windows.Forms.Label();
            this._filenameTextBox = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this._titleTextBox = new System.Windows.Forms.TextBox();
            this.toolStrip2.SuspendLayout();
            this._titlePanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // _webBrowserControl
            // 
            this._webBrowserControl.AllowWebBrowserDrop = false;
            this._webBrowserControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this._webBrowserControl.Location = new System.Drawing.Point(0, 81);
            this._webBrowserControl.MinimumSize = new System.Drawing.Size(20, 20);
            this._webBrowserControl.Name = "_webBrowserControl";
            this._webBrowserControl.Size = new System.Drawing.Size(469, 417);
            this._webBrowserControl.TabIndex = 4;
            this._webBrowserControl.Navigated += new System.Windows.Forms.WebBrowserNavigatedEventHandler(this._webBrowserControl_Navigated);
            // 
            // toolStrip2
            // 
            this.toolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip2.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this._documentPathTsLabel,
            this.btnPrint,
            this.toolStripSeparator2,
            this.btnForward,
            this.btnBack,
            this.toolStripSeparator1,
            this.btnGoToWeb});
            this.toolStrip2.Location = new System.Drawing.Point(0, 56);
            this.toolStrip2.Name = "toolStrip2";
            this.toolStrip2.Size = new System.Drawing.Size(469, 25);
            this.toolStrip2.TabIndex = 3;
            this.toolStrip2.Text = "Document Tool Strip";
            // 
            // _documentPathTsLabel
            // 
            this._documentPathTsLabel.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._documentPathTsLabel.Name = "_documentPathTsLabel";
            this._documentPathTsLabel.Size = new System.Drawing.Size(89, 22);
            this._documentPathTsLabel.Text = "Document Title";
            // 
            // btnPrint
            // 
            this.btnPrint.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnPrint.Image = ((System.Drawing.Image)(resources.GetObject("btnPrint.Image")));
            this.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Size = new System.Drawing.Size(23, 22);
            this.btnPrint.Text = "Print";
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
            // 
            // btnForward
            // 
            this.btnForward.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnForward.Image = ((System.Drawing.Image)(resources.GetObject("btnForward.Image")));
            this.btnForward.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnForward.Name = "btnForward";
            this.btnForward.Size = new System.Drawing.Size(23, 22);
            this.btnForward.Text = "Go Forward";
            this.btnForward.Click += new System.EventHandler(this.btnForward_Click);
            // 
            // btnBack
            // 
            this.btnBack.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnBack.Image = ((System.Drawing.Image)(resources.GetObject("btnBack.Image")));
            this.btnBack.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnBack.Name = "btnBack";
            this.btnBack.Size = new System.Drawing.Size(23, 22);
            this.btnBack.Text = "Go Back";
            this.btnBack.Click += new System.EventHandler(this.btnBack_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // btnGoToWeb
            // 
            this.btnGoToWeb.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnGoToWeb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnGoToWeb.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Underline);
            this.btnGoToWeb.ForeColor = System.Drawing.SystemColors.Highlight;
            this.btnGoToWeb.Image = ((System.Drawing.Image)(resources.GetObject("btnGoToWeb.Image")));
            this.btnGoToWeb.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnGoToWeb.IsLink = true;
            this.btnGoToWeb.Name = "btnGoToWeb";
            this.btnGoToWeb.Size = new System.Drawing.Size(183, 22);
            this.btnGoToWeb.Text = "KB";
            this.btnGoToWeb.ToolTipText = "Knowledgebase";
            this.btnGoToWeb.Click += new System.EventHandler(this.btnGoToWeb_Click);
            // 
            // _titlePanel
            // 
            this._titlePanel.ColorBegin = System.Drawing.Color.White;
            this._titlePanel.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
            this._titlePanel.Controls.Add(this.label2);
            this._titlePanel.Controls.Add(this._filenameTextBox);
            this._titlePanel.Controls.Add(this.label1);
            this._titlePanel.Controls.Add(this._titleTextBox);
            this._titlePanel.Dock = System.Windows.Forms.DockStyle.Top;
            this._titlePanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this._titlePanel.Location = new System.Drawing.Point(0, 0);
            this._titlePanel.MatchParentSize = false;
            this._titlePanel.Name = "_titlePanel";
            this._titlePanel.NGBorderBeginColor = System.Drawing.Color.Black;
            this._titlePanel.NGBorderWidth = 1;
            this._titlePanel.RoundedEdgeRadius = 0;
            this._titlePanel.Size = new System.Drawing.Size(469, 56);
            this._titlePanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._titlePanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._titlePanel.TabIndex = 5;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Font = new System.Drawing.Font("Segoe UI", 9F);
            this.label2.Location = new System.Drawing.Point(5, 30);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(117, 15);
            this.label2.TabIndex = 4;
            this.label2.Text = "Document Filename:";
            // 
            // _filenameTextBox
            // 
            this._filenameTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this._filenameTextBox.Location = new System.Drawing.Point(127, 28);
            this._filenameTextBox.Name = "_filenameTextBox";
            this._filenameTextBox.Size = new System.Drawing.Size(329, 20);
            this._filenameTextBox.TabIndex = 3;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Font = new System.Drawing.Font("Segoe UI", 9F);
            this.label1.Location = new System.Drawing.Point(27, 4);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(95, 15);
            this.label1.TabIndex = 2;
            this.label1.Text = "Document Title: ";
            // 
            // _titleTextBox
            // 
            this._titleTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this._titleTextBox.Location = new System.Drawing.Point(127, 2);
            this._titleTextBox.Name = "_titleTextBox";
            this._titleTextBox.Size = new System.Drawing.Size(329, 20);
            this._titleTextBox.TabIndex = 2;
            // 
            // DocumentViewer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this._webBrowserControl);
            this.Controls.Add(this.toolStrip2);
            this.Controls.Add(this._titlePanel);
            this.Name = "DocumentViewer";
            this.Size = new System.Drawing.Size(469, 498);
            this.toolStrip2.ResumeLayout(false);
            this.toolStrip2.PerformLayout();
            this._titlePanel.ResumeLayout(false);
            this._titlePanel.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion
	}
}
