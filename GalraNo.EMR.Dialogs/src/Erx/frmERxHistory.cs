/*
 * Shows the send history of new prescriptions for one medication, newest first, and the outcome of
 * whichever entry is selected. A caller sets MedicationID before the form loads. Load clears the
 * placeholder label texts, then LoadHistory reads the matching message rows, turns each into an
 * ERxHistoryRecord and selects the first. That selection raises SelectedIndexChanged, so
 * SelectItem fills the detail labels for the newest entry. Exceptions in either step go to
 * Utility.CatchHandler instead of escaping the form.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;
using GalraNo.Erx.SureScripts;
using GalraNo.Erx.Data;

namespace GalraNo.Erx
{
	/// <summary>
	/// Displays ERx History for a specific medication
	/// </summary>
	public partial class frmERxHistory : Form
	{
		public frmERxHistory()
		{
			InitializeComponent();
			this.msMedicationID = String.Empty;
		}

		#region Properties

		/// <summary>
		/// Read by LoadHistory only during Load, so setting it after the form has shown does not
		/// reload the list.
		/// </summary>
		public string MedicationID
		{
			set
			{
				this.msMedicationID = value;
			}

			get
			{
				return this.msMedicationID;
			}
		}

		#endregion

		/// <summary>
		/// Clearing first keeps the designer's sample texts hidden when the query returns no rows.
		/// </summary>
		private void frmERxHistory_Load(object sender, EventArgs e)
		{
			this.ClearFields();
			this.LoadHistory();
		}

		private void cmdClose_Click(object sender, EventArgs e)
		{
			this.Close();
		}

		private void lstSentTime_SelectedIndexChanged(object sender, EventArgs e)
		{
			this.SelectItem();
		}

		private void LoadHistory()
		{
			string strSQL;

			ERxHistoryRecord record;

			try
			{
				using (GalraNo.Data.DatabaseClient client = Utility.OpenDBConnection())
				{
					// Only newrx requests for this medication are read, with the sender's name
					// taken from user_mstr, newest first so that index 0 is the latest send.
					strSQL = "SELECT e.request_type, e.response_type, e.response_message, e.request_message, e.create_timestamp, u.last_name, u.first_name, e.erx_type " +
										"FROM erx_message_history e " +
										"JOIN user_mstr u on e.created_by = u.user_id " +
										"WHERE e.request_type = 'newrx' AND e.medication_id = medid " +
										"ORDER BY e.create_timestamp desc";

					// The medication ID is passed as the SmartParam named medid, matching the
					// medid token in the WHERE clause.
					using (GalraNo.Data.SmartDataTable dt = new GalraNo.Data.SmartDataTable(strSQL, client, new GalraNo.Data.SmartParam("medid", this.msMedicationID)))
					{
						foreach (GalraNo.Data.SmartRow row in dt)
						{
							record = new ERxHistoryRecord(row["request_message"].GetString(), row["response_message"].GetString(), row["erx_type"].GetString());

							record.CreateTimeStamp = row["create_timestamp"].GetDateTime();
							// Empty or null type text becomes UNDEFINED; otherwise Enum.Parse
							// ignores case, so text such as "error" matches ERROR. Text with no
							// matching member throws, which ends the loop in the catch with only
							// the earlier rows listed and nothing selected.
							record.RequestType = (string.IsNullOrEmpty(row["request_type"].GetString())) ? enumSureScriptsMessageType.UNDEFINED : (enumSureScriptsMessageType)Enum.Parse( typeof(enumSureScriptsMessageType), row["request_type"].GetString(), true);
							record.ResponseType = (string.IsNullOrEmpty(row["response_type"].GetString())) ? enumSureScriptsMessageType.UNDEFINED : (enumSureScriptsMessageType)Enum.Parse(typeof(enumSureScriptsMessageType), row["response_type"].GetString(), true);
							record.UserFirstName = row["first_name"].GetString();
							record.UserLastName = row["last_name"].GetString();

							// The list shows each record through its ToString, since no
							// DisplayMember is set.
							this.lstSentTime.Items.Add(record);
						}
					}
				}

				if (this.lstSentTime.Items.Count > 0)
				{
					// Selecting index 0 raises SelectedIndexChanged, which runs SelectItem for the
					// newest record.
					this.lstSentTime.SetSelected(0, true);
				}
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, "LoadHistory()");
			}
		}

		private void ClearFields()
		{
			this.lblError.Text = string.Empty;
			this.lblSentBy.Text = string.Empty;
			this.lblSentThrough.Text = string.Empty;
			this.lblSentTo.Text = string.Empty;
			this.lblStatus.Text = string.Empty;
		}

		private void SelectItem()
		{
			try
			{
				this.ClearFields();

				string strError = string.Empty;
				// The cast expects every list item to be an ERxHistoryRecord; with no selection,
				// record is null and the next line throws into the catch.
				ERxHistoryRecord record = (ERxHistoryRecord)this.lstSentTime.SelectedItem;

				this.lblSentBy.Text = string.Format("{0}, {1}", record.UserLastName, record.UserFirstName);
				this.lblSentThrough.Text = record.ERxType;
				// Shows the pharmacy store name followed by the ID that Utility.GetIDFromEMail
				// takes from the request header's To address.
				this.lblSentTo.Text = string.Format("{0} ({1})", record.RequestObject.Pharmacy.StoreName, Utility.GetIDFromEMail(record.RequestObject.Header.To));
	
				// The error pair is hidden by default and shown again only in the ERROR branch.
				this.lblError.Visible = false;
				this.lblErrorLabel.Visible = false;

				if (record.ResponseType == enumSureScriptsMessageType.ERROR)
				{
					// Prefers the response's own description text and falls back to looking up its
					// DescriptionCode when that text is empty.
					if (string.IsNullOrEmpty(((CommunicationMessage)record.ResponseObject).Description))
					{
						strError = Utility.GetErrorDescription(((CommunicationMessage)record.ResponseObject).DescriptionCode);
					}
					else
					{
						strError = ((CommunicationMessage)record.ResponseObject).Description;
					}

					this.lblStatus.Text = "Error";
					this.lblError.Text = strError;
					this.lblError.Visible = true;
					this.lblErrorLabel.Visible = true;
				}
				else if (record.ResponseType == enumSureScriptsMessageType.SUCCESS)
				{
					this.lblStatus.Text = "Sent";
					this.lblError.Visible = false;
					this.lblErrorLabel.Visible = false;
				}
				else if (record.ResponseType == enumSureScriptsMessageType.UNDEFINED)
				{
					this.lblStatus.Text = "Unknown";
					this.lblError.Visible = false;
					this.lblErrorLabel.Visible = false;
				}
				else
				{
					this.lblStatus.Text = "Pending";
					this.lblError.Visible = false;
					this.lblErrorLabel.Visible = false;
				}				
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, "SelectItem()");
			}
		}
	}
}
