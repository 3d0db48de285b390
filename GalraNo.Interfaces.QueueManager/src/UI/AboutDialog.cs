/*
 * About dialog that shows the running assembly's version and opens two web pages from its link
 * labels; the close button closes the form.
 */
using System;
using System.Windows.Forms;

namespace  GalraNo.Interfaces.QueueManager.UI
{
	public partial class AboutDialog : Form
	{

		public AboutDialog()
		{
			InitializeComponent();
			// Must follow InitializeComponent, which creates ultraLabel3; the assembly version
			// replaces the designer's fixed text.
			SetVersionLabel();
		}

		private void SetVersionLabel()
		{
			ultraLabel3.Text = "Version: " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString();
		}

		private void linkLabel1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			System.Diagnostics.Process.Start("http://www.northwind.example");
		}

		private void linkLabel2_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			System.Diagnostics.Process.Start("http://support.northwind.example/helpdesk/");
		}

		private void closeButton_Click(object sender, System.EventArgs e)
		{
			Close();
		}

	}
}
