using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GalraNo.Dialogs.PharmacyDownload.Data;
using GalraNo.Dialogs.PharmacyDownload.Presenter;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.Dialogs.PharmacyDownload.View
{
	/// <summary>
	/// Search results and downloads run through the presenter; this form only shows them and
	/// reports the chosen pharmacy in SelectedPharmacy.
	/// </summary>
	public class PharmacyDownload_EHR_View : Form, IPharmacyDownloadView
	{
		private readonly PharmacyDownloadPresenter _presenter;

		public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Error)
		{
			MessageBox.Show(sMessage, sCaption, MessageBoxButtons.OK, Image);
			return true;
		}

		public void CloseForm()
		{
			this.Close();
		}

		public bool PromptUserToUnhideAndMapPharmacy(DownloadPharmacy pharm)
		{
			string sMessage = string.Format("The pharmacy {0} has been hidden.  Would you like to unhide it and map it for use in e-prescribing?", pharm.PharmacyName);
			string sCaption = "Hidden Pharmacy Found";
			
			DialogResult PilotResult;
			// Only an explicit Yes unhides; closing the box counts as No.
			PilotResult = MessageBox.Show(sMessage, sCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
			if (PilotResult == DialogResult.Yes)
				return true;
			else
				return false;
		}

		public PharmacyData SelectedPharmacy { get; private set; }

		public PharmacyDownload_EHR_View(string sUserId)
		{
			InitializeComponent();

			//Attach event handler for the various events that need to be presented
			pharmacyDownloadSearchControl1.SearchClick += ProcessSearchClick;
			pharmacyDownloadResultsControl1.CancelClick += ProcessResultsCancelClick;
			pharmacyDownloadResultsControl1.OkClick += ProcessResultOkClick;
			// Submit and double-click share the OK handler, so all three paths run the same
			// download, map and close steps.
			pharmacyDownloadResultsControl1.SubmitClick += ProcessResultOkClick;
			pharmacyDownloadResultsControl1.CellDblClick += ProcessResultOkClick;

			//Create a new presenter for this view passing in a reference to this view.
			_presenter = new PharmacyDownloadPresenter(this, sUserId);
			//Call the module to do the default search to prepopulate the search form
			int iUserId;
			// A non-numeric user id leaves iUserId at zero, and the search control is initialized
			// with zero rather than throwing.
			int.TryParse(sUserId, out iUserId);
			pharmacyDownloadSearchControl1.Initialize(iUserId);
		}

		//Event handler method for the search button
		private void ProcessSearchClick(object sender, PharmacyDownloadEventArgs args)
		{
			//Perform a search using the parameters entered on the PharmacyDownloadSearchControl
			//Method is running in UI thread, so it can perform the long task and avoid any need 
			//for invoking or synchronization context for threading UI elements.
			var oResults = _presenter.SearchForPharmacies(args.SearchParameters);
			//Populate pharmacydownloadresultscontrol1 with the results that were obtained from the search
			pharmacyDownloadResultsControl1.DisplayPharmacies(oResults, true);
		}

		//Event handler method for the ok/save button
		private void ProcessResultOkClick(object sender, PharmacyDownloadResultEventArgs args)
		{
			//process the user's answer, download the pharmacy information if not already done.
			//if a problem occurs, keep the dialog open and use the message to user.
			if (_presenter.ProcessSelectedPharmaciesForErxing(args.DownloadPharmacies) == false)
			{
				// Re-enable the apply action so staff can retry; the dialog stays open and the
				// presenter is expected to have shown any message.
				pharmacyDownloadResultsControl1.EnableApply();
				return;
			}
			//Pharmacy was found and saved in our database okay, close the dialog returning ok
			if (args.DownloadPharmacies.Any())
			{
				// Only the first selected pharmacy is mapped and returned; any others in the
				// selection are ignored here.
				this.SelectedPharmacy = _presenter.GetMappedPharmacyForDownloadedPharmacy(args.DownloadPharmacies.First());
			}

			// SelectedPharmacy stays null when the selection was empty or has no mapping, so
			// either case cancels the dialog with a message instead of returning OK.
			if (this.SelectedPharmacy == null)
			{
				ShowMessageToUser("The selected pharmacy is not configured for e-prescribing.  Contact your system administrator", "Ivalid Pharmacy");
				// Setting DialogResult on a modal form already ends it; CloseForm below also
				// covers the case where the form is not shown modally.
				this.DialogResult = DialogResult.Cancel;
			}
			else
			{
				this.DialogResult = DialogResult.OK;
			}
			this.CloseForm();
		}


		//Event handler for cancel/close button
		private void ProcessResultsCancelClick(object sender, EventArgs e)
		{
			try
			{
				// Clear any earlier selection so a cancelled dialog never hands back a pharmacy.
				this.SelectedPharmacy = null;
				this.DialogResult = DialogResult.Cancel;
				this.CloseForm();
			}
			catch (Exception ex)
			{
				var sbExceptionMessages = new StringBuilder();
				sbExceptionMessages.AppendLine(ex.Message);
				// Walks the whole InnerException chain so every nested message is shown, one per
				// line after the outer message.
				for (var innerException = ex; innerException.InnerException != null; innerException = innerException.InnerException)
				{
					sbExceptionMessages.AppendLine(innerException.InnerException.Message);
				}
				MessageBox.Show("Error in dialog: " + sbExceptionMessages.ToString(), "Error");
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.pharmacyDownloadSearchControl1 = new GalraNo.Dialogs.PharmacyDownload.View.PharmacyDownloadSearchControl();
			this.pharmacyDownloadResultsControl1 = new GalraNo.Dialogs.PharmacyDownload.View.PharmacyDownloadResultsControl();
			this.tableLayoutPanel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// tableLayoutPanel1
			// 
			this.tableLayoutPanel1.ColumnCount = 1;
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tableLayoutPanel1.Controls.Add(this.pharmacyDownloadSearchControl1, 0, 0);
			this.tableLayoutPanel1.Controls.Add(this.pharmacyDownloadResultsControl1, 0, 1);
			this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
			this.tableLayoutPanel1.Name = "tableLayoutPanel1";
			this.tableLayoutPanel1.RowCount = 2;
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 155F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tableLayoutPanel1.Size = new System.Drawing.Size(662, 436);
			this.tableLayoutPanel1.TabIndex = 0;
			this.tableLayoutPanel1.TabStop = true;
			// 
			// pharmacyDownloadSearchControl1
			// 
			this.pharmacyDownloadSearchControl1.Location = new System.Drawing.Point(7, 3);
			this.pharmacyDownloadSearchControl1.Margin = new System.Windows.Forms.Padding(7, 3, 3, 3);
			this.pharmacyDownloadSearchControl1.Name = "pharmacyDownloadSearchControl1";
			this.pharmacyDownloadSearchControl1.Size = new System.Drawing.Size(407, 144);
			this.pharmacyDownloadSearchControl1.TabIndex = 0;
			// 
			// pharmacyDownloadResultsControl1
			// 
			this.pharmacyDownloadResultsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.pharmacyDownloadResultsControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pharmacyDownloadResultsControl1.Location = new System.Drawing.Point(7, 158);
			this.pharmacyDownloadResultsControl1.Margin = new System.Windows.Forms.Padding(7, 3, 3, 3);
			this.pharmacyDownloadResultsControl1.MinimumSize = new System.Drawing.Size(400, 100);
			this.pharmacyDownloadResultsControl1.Name = "pharmacyDownloadResultsControl1";
			this.pharmacyDownloadResultsControl1.Size = new System.Drawing.Size(652, 275);
			this.pharmacyDownloadResultsControl1.TabIndex = 1;
			// 
			// PharmacyDownload_EHR_View
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(662, 436);
			this.Controls.Add(this.tableLayoutPanel1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
			this.MinimumSize = new System.Drawing.Size(441, 470);
			this.Name = "PharmacyDownload_EHR_View";
			this.ShowIcon = false;
			this.Text = "Find a Pharmacy";
			this.tableLayoutPanel1.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		#endregion

		private System.ComponentModel.IContainer components;
		private TableLayoutPanel tableLayoutPanel1;
		private PharmacyDownloadResultsControl pharmacyDownloadResultsControl1;
		private PharmacyDownloadSearchControl pharmacyDownloadSearchControl1;
	}
}
