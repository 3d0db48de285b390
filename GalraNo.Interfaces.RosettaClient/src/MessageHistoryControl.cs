/*
 * Renders a message history, given as XML, in a web browser by running it through an XSL
 * stylesheet embedded in the assembly. Setting XMLString resets the per-value flags and renders at
 * once if the control is visible; otherwise VisibleChanged renders later. loadedAlready stops a
 * value from being rendered twice. Histories over 100,000 characters first show a notice and
 * enable Load. Clicking Load renders them under a "Loading..." caption, which DocumentCompleted
 * clears.
 */
using System;
using System.Windows.Forms;
using System.IO;
using System.Xml;
using System.Xml.Xsl;
using System.Reflection;

using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.RosettaClient
{
	public class MessageHistoryControl : System.Windows.Forms.UserControl
	{
		private static readonly object progressLock = new object();
		private string xml = "";

		private XslCompiledTransform transformer;
		private bool xmlIsTooLong;
		private bool loadButtonOverride;
		private bool loadedAlready;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.WebBrowser historyBrowser;
		private Infragistics.Win.Misc.UltraButton loadButton;

		public MessageHistoryControl()
		{
			InitializeComponent();
			
			HideProgressForm();
		}

		public string XMLString
		{
			get { return xml; }
			set
			{
				xml = value;
				ResetMembers();
				// Clears any "Loading..." caption left by a previous value whose document never
				// completed.
				HideProgressForm();
				RefreshUI();
			}
		}

		private void ResetMembers()
		{
			// Strictly greater than: 150,000 characters sets the flag, while exactly 100,000
			// renders directly.
			if (xml.Length > 100000)
			{
				xmlIsTooLong = true;
			}
			else
			{
				xmlIsTooLong = false;
			}
			loadButtonOverride = false;
			loadedAlready = false;
		}

		#region Private Methods
		private void RefreshUI()
		{
			try
			{
				Logger.Trace("MessageHistoryControl.RefreshUI Called.");
				// loadedAlready turns later visibility changes into no-ops until XMLString is set
				// again.
				if (this.Visible && !loadedAlready)
				{
					RefreshButtons();
					RefreshXMLDisplay();
					loadedAlready = true;
				}
			}
			catch (Exception ex)
			{
				Logger.Error("MessageHistoryControl.RefreshUI threw exception: " + ex);
				// loadedAlready stays false, so the next visibility change renders the now-empty
				// string, which blanks the browser.
				xml = "";
			}
			finally
			{
				Logger.Trace("MessageHistoryControl.RefreshUI Exited.");
			}        
		}

		private void RefreshButtons()
		{
			if (xmlIsTooLong)
			{
				loadButton.Enabled = true;
			}
			else
			{
				loadButton.Enabled = false;
			}
		}

		private void RefreshXMLDisplay()
		{
			try
			{
				Logger.Trace("MessageHistoryControl.RefreshXMLDisplay Called.");
				if (xml != "")
				{
					// loadButtonOverride is true only inside loadButton_Click, so only a click
					// renders an over-long history.
					if (xmlIsTooLong && !loadButtonOverride)
					{
						historyBrowser.DocumentText = GetTooLongMessageHTML();
					}
					else
					{
						historyBrowser.DocumentStream = GetBrowserMemoryStreamFromXML(xml);
					}
				}
				else
				{
					historyBrowser.DocumentText = "";
				}
			}
			catch (Exception ex)
			{				
				Logger.Error("MessageHistoryControl.RefreshXMLDisplay threw exception: " + ex);
				xml = "";
			}
			finally
			{
				Logger.Trace("MessageHistoryControl.RefreshXMLDisplay Exited.");
			}
		}

		private MemoryStream GetBrowserMemoryStreamFromXML(string xml)
		{
			Logger.Trace("MessageHistoryControl.GetBrowserMemoryStreamFromXML Called.");
			StringReader reader = new StringReader(xml);
			XmlReader xmlReader = XmlReader.Create(reader);
            
			// The stylesheet is compiled on first use and reused for later transforms by this
			// instance.
			if (transformer == null)
				LoadTransformer();

			MemoryStream ms = new MemoryStream();
			transformer.Transform(xmlReader, null, ms);

			// Rewound so the browser reads the transform output from its start.
			ms.Position = 0;

			Logger.Trace("MessageHistoryControl.GetBrowserMemoryStreamFromXML Exited.");
			return ms;
		}

		private void LoadTransformer()
		{
			transformer = new XslCompiledTransform();
			Assembly assm = Assembly.GetExecutingAssembly();
			XmlReader xmlreader = XmlReader.Create(assm.GetManifestResourceStream("GalraNo.Interfaces.RosettaClient.Resources.ACTIVITYSS.XSL"));
			transformer.Load(xmlreader);
		}

		private string GetTooLongMessageHTML()
		{
			return "<html>The history for the selected message is quite long. Viewing this history may take a few minutes and may degrade performance.<br><br>Click the Load Button to choose to view this history.</html>";
		}

		private void historyBrowser_DocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
		{
			Logger.Info("MessageHistoryControl.historyBrowser_DocumentCompleted Called.");
			HideProgressForm();
			Logger.Info("MessageHistoryControl.historyBrowser_DocumentCompleted Exited.");
		}

		private void loadButton_Click(object sender, EventArgs e)
		{
			Logger.Info("MessageHistoryControl.loadButton_Click Called.");
			// The override lasts for this one render only, so any later render of the same long
			// value shows the notice again.
			loadButtonOverride = true;
			ShowProgressForm();
			RefreshXMLDisplay();
			loadButtonOverride = false;
			Logger.Info("MessageHistoryControl.loadButton_Click Exited.");
		}
		#endregion

		#region Show/Hide Progress
		private void ShowProgressForm()
		{
			lock (progressLock)
			{
				loadButton.Text = "Loading...";
				// Repaints the caption now, because the transform that follows runs on this same
				// thread and would otherwise hold it back.
				loadButton.Refresh();
				Cursor.Current = Cursors.WaitCursor;
			}
		}

		private void HideProgressForm()
		{
			lock (progressLock)
			{
				loadButton.Text = "Load";
			}
		}
		#endregion

		private void MessageHistoryControl_VisibleChanged(object sender, EventArgs e)
		{
			//	The visibility change is also raised while the window is being closed,
			//	where refreshing would access a disposed control.
			if (!this.Disposing)
			{
				RefreshUI();
			}
		}

		#region Component Designer generated code
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.historyBrowser = new System.Windows.Forms.WebBrowser();
			this.loadButton = new Infragistics.Win.Misc.UltraButton();
			this.SuspendLayout();
			// 
			// historyBrowser
			// 
			this.historyBrowser.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
			this.historyBrowser.Location = new System.Drawing.Point(3, 37);
			this.historyBrowser.MinimumSize = new System.Drawing.Size(20, 20);
			this.historyBrowser.Name = "historyBrowser";
			this.historyBrowser.Size = new System.Drawing.Size(423, 134);
			this.historyBrowser.TabIndex = 1;
			this.historyBrowser.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(this.historyBrowser_DocumentCompleted);
			// 
			// loadButton
			// 
			this.loadButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.loadButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio;
			this.loadButton.Location = new System.Drawing.Point(323, 3);
			this.loadButton.Name = "loadButton";
			this.loadButton.Size = new System.Drawing.Size(103, 28);
			this.loadButton.TabIndex = 0;
			this.loadButton.Text = "Load";
			this.loadButton.Click += new System.EventHandler(this.loadButton_Click);
			// 
			// MessageHistoryControl
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			this.Controls.Add(this.loadButton);
			this.Controls.Add(this.historyBrowser);
			this.Font = new System.Drawing.Font("Century Gothic", 8.25F);
			this.MinimumSize = new System.Drawing.Size(208, 49);
			this.Name = "MessageHistoryControl";
			this.Size = new System.Drawing.Size(429, 174);
			this.VisibleChanged += new System.EventHandler(this.MessageHistoryControl_VisibleChanged);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
