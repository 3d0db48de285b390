/*
 * Renders the plug-in configuration as read-only rich text, with a heading for each selected ODBC
 * data source followed by the message processor configurations whose DSN matches it. The Settings
 * button opens the wizard and re-renders the text afterwards. When no data sources exist, load
 * disables the button and shows a label that explains why.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.ClientObjects;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.UI
{
	public class ocxSettings : UserControl
	{
		public ocxSettings()
		{
			InitializeComponent();
		}		

		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary> 
		private void InitializeComponent()
		{ 
			this.btnConfigure = new System.Windows.Forms.Button();
			this.richTextBox1 = new System.Windows.Forms.RichTextBox();
			this.lblNoDataSources = new System.Windows.Forms.Label();
			this.SuspendLayout();
			this.btnConfigure.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left);
			this.btnConfigure.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnConfigure.Location = new System.Drawing.Point(6, 282);
			this.btnConfigure.Name = "btnConfigure";
			this.btnConfigure.Size = new System.Drawing.Size(116, 30);
			this.btnConfigure.TabIndex = 1;
			this.btnConfigure.Click += new System.EventHandler(this.btnConfigure_Click);
			this.richTextBox1.Anchor = (((AnchorStyles.Top | AnchorStyles.Bottom) 
				| AnchorStyles.Left) 
				| AnchorStyles.Right);
			this.richTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.richTextBox1.Location = new System.Drawing.Point(6, 8);
			this.richTextBox1.Name = "richTextBox1";
			this.richTextBox1.ReadOnly = true;
			this.richTextBox1.Size = new System.Drawing.Size(504, 269);
			this.richTextBox1.TabIndex = 2;
			this.richTextBox1.Text = "";
			this.lblNoDataSources.Anchor =(((AnchorStyles.Bottom | AnchorStyles.Left) 
				| AnchorStyles.Right)) ;
			this.lblNoDataSources.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((Byte)(0)));
			this.lblNoDataSources.Location = new System.Drawing.Point(128, 282);
			this.lblNoDataSources.Name = "lblNoDataSources";
			this.lblNoDataSources.Size = new System.Drawing.Size(378, 30);
			this.lblNoDataSources.TabIndex = 3;
			this.lblNoDataSources.Text = "Unable to configure the GalraNo Communication Settings. There are no System Data" +
				" Sources defined on the machine.  Please configure a System Data Source and try" +
				" again.";
			this.BackColor = Color.FromArgb(192,192,255);
			this.Controls.Add(this.lblNoDataSources);
			this.Controls.Add(this.richTextBox1);
			this.Controls.Add(this.btnConfigure);
			this.Name = "ocxSettings";
			this.Padding = new System.Windows.Forms.Padding(5);
			this.Size = new System.Drawing.Size(514, 322);
			this.Load += new System.EventHandler(this.ocxSettings_Load);
			this.ResumeLayout(false);

		}

		#endregion

		#region Control Access Methods
		public void PopulateControlWithData()
		{
			try
			{
				// Starts an RTF document with a font table and a two-entry color table, so \cf1
				// below selects the blue for database headings and \cf0 the black for processor
				// text.
				System.Text.StringBuilder str = new System.Text.StringBuilder(@"{\rtf1\ansi\deff0\deftab720" + 
					"{\\fonttbl{\\f0\\fswiss MS Sans Serif;}{\\f1\\froman\\fcharset2 Symbol;}{\\f2\\fswiss\\fprq2 Tahoma;}{\\f3\\froman Times New Roman;}{\\f4\\froman Times New Roman;}}" +
					"{\\colortbl\\red0\\green0\\blue0;\\red0\\green0\\blue255;}");

				 foreach( OdbcDataSource ds in Globals.PluginConfiguration.SelectedODBCEntries )
				{
					str.Append(@"\plain\f2\fs16\cf1\b\ul ");
					str.Append( "Client Database : " + ds.ToString() + "\r\n\r\n");

					// Every configuration is scanned for each data source, so two sources and
					// three configurations mean six DSN comparisons.
					foreach( GalraNo.GaldaRel.Configuration.GaldaRelSystemConfigInfo ns in Globals.PluginConfiguration )
					{   
						if( ns.Configuration.DSNEntry.Dsn == ds.Dsn )
						{
							str.Append(@"\plain\f2\fs16\cf0\b\ul ");
							str.Append( "Message Processor : " + ns.Configuration.Name + "\r\n");
							str.Append(@"\plain\f2\fs16\cf0 ");
							// Backslashes in the configuration text are doubled so RTF reads them
							// as literal characters, not control words.
							str.Append( ns.Configuration.ToString().Replace(@"\", @"\\")+ "\r\n\r\n");
						}
					}
				}

				// Closes the group opened by {\rtf1.
				str.Append( @" } " );

				// Line breaks become \par only here, after all text is appended, so breaks inside
				// the configuration text also become paragraph breaks.
				this.richTextBox1.Rtf = str.Replace("\r\n", "\\par ").ToString();
			}
			catch( Exception ex )
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		#endregion

		#region Event Handlers
		private void ocxSettings_Load(object sender, EventArgs e)
		{
			try
			{
				btnConfigure.Height = Globals.BTN_HEIGHT;
				btnConfigure.Width  = Globals.BTN_WIDTH;
				btnConfigure.Text   = "&Settings";
				lblNoDataSources.Visible = false;

				if( Globals.DataSources.Count == 0 )
				{
					btnConfigure.Enabled = false;
					lblNoDataSources.Visible = true;
				}
			}
			catch( Exception ex )
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		private void btnConfigure_Click(object sender, System.EventArgs e)
		{
			try
			{
				// ShowDialog blocks until the wizard closes, and the text is rebuilt whatever the
				// dialog result.
				frmWizard dlg = new frmWizard();
				dlg.ShowDialog();
				PopulateControlWithData();
			}
			catch( Exception ex )
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		#endregion

		private System.Windows.Forms.Button btnConfigure;
		private System.Windows.Forms.RichTextBox richTextBox1;
		private System.Windows.Forms.Label lblNoDataSources;

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
	}
}
