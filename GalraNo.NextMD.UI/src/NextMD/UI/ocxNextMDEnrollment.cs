/*
 * Shows one enrollment record: the person's name, home address, birth date, enrollment status and
 * token. It also lets the user edit the e-mail address and issue a new token. SetupControl stores
 * the enrollment and fills the controls. Each edit to the e-mail box goes straight into the
 * record's first e-mail address and then raises OnDataChanged. The New Token button resets the
 * status and stores a fresh token that expires after 30 days, then redraws with the same fill
 * methods. Errors in the fill methods are reported through ExceptionHandler with its GUI forced
 * on.
 */
using System.Text;
using Common = GalraNo.Core.Common.Common;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Guardian;
using System;
using System.Windows.Forms;

namespace GalraNo.NextMD.UI
{
	internal partial class ocxNextMDEnrollment : ocxUserControlBase
	{
		/// <summary>
		/// Backing delegate for OnDataChanged. Add and remove update it in a compare-and-swap loop
		/// so that subscriptions made at the same time are not lost.
		/// </summary>
		private evtOnEnrollmentDataChanged ee; // Event handler for OnDataChanged
		public event evtOnEnrollmentDataChanged OnDataChanged
		{
			add
			{
				evtOnEnrollmentDataChanged oldHandler, thisHandler;
				do
				{
					oldHandler = ee;
					evtOnEnrollmentDataChanged newHandler = (evtOnEnrollmentDataChanged)Delegate.Combine(oldHandler, value);
					// CompareExchange stores newHandler only if ee still equals oldHandler. If
					// another thread changed ee in between, the loop reads it again and combines
					// again.
					thisHandler = System.Threading.Interlocked.CompareExchange<evtOnEnrollmentDataChanged>(ref ee, newHandler, oldHandler);
				} while (thisHandler != oldHandler);
			}
			remove
			{
				evtOnEnrollmentDataChanged oldHandler, thisHandler;
				do
				{
					oldHandler = ee;
					evtOnEnrollmentDataChanged newHandler = (evtOnEnrollmentDataChanged)Delegate.Remove(oldHandler, value);
					thisHandler = System.Threading.Interlocked.CompareExchange<evtOnEnrollmentDataChanged>(ref ee, newHandler, oldHandler);
				} while (thisHandler != oldHandler);
			}
		}

		private NGWebEnrollment m_CurrentEnrollment;
		private EmrUser m_CurrentUser;

		public ocxNextMDEnrollment()
		{
			InitializeComponent();
		}

		public void SetupControl(NGWebEnrollment enrollment, EmrUser user)
		{
			// These fields are set before the fill calls because setting m_txtEmail.Text in
			// LoadEnrolleeState can raise m_txtEmail_TextChanged, which uses m_CurrentEnrollment.
			m_CurrentEnrollment = enrollment;
			m_CurrentUser = user;
			// Each fill method has its own try block, so a failure in one still lets the later
			// ones run. ToggleEmailWarning runs last and decides the final state of the New Token
			// button.
			SetName(enrollment);
			PopulateAddressField(enrollment);
			LoadEnrolleeState(enrollment);
			ToggleEmailWarning();
        }

		private void SetName(NGWebEnrollment enrollment)
		{
			try
			{
				lblName.Text = enrollment.Person.FullNameLastNameFirst;
			}
			catch (Exception genex)
			{
				// ShowGUI is a shared setting. It is saved, forced true so that this error is
				// shown, and then restored.
				bool showGui = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(genex);
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = showGui;
			}
		}

		private void PopulateAddressField(NGWebEnrollment enrollment)
			{
				try
				{
				StringBuilder address = new StringBuilder();
				NGWebPersonAddress homeAddress = null;
				// Only the first address of type Home is used. If there is none, the label reads
				// "Unknown".
				foreach (NGWebPersonAddress xAddress in enrollment.Person.Addresses)
				{
					if (xAddress.Type == NGWebPersonAddress.AddressType.Home)
					{
						homeAddress = xAddress;
						break;
					}
				}

				if (homeAddress != null)
				{
					if (string.IsNullOrEmpty(homeAddress.AddressLine1))
						address.Append("?");
					else
						address.Append(homeAddress.AddressLine1);
					if (!string.IsNullOrEmpty(homeAddress.AddressLine2))
						address.Append(" " + homeAddress.AddressLine2);
					address.Append(", ");

					if (string.IsNullOrEmpty(homeAddress.City))
						address.Append("?");
					else
						address.Append(homeAddress.City);
					address.Append(", ");

					if (string.IsNullOrEmpty(homeAddress.State))
						address.Append("?");
					else
						address.Append(homeAddress.State);
					if (!string.IsNullOrEmpty(homeAddress.ZipCode))
						address.Append(" " + homeAddress.ZipCode);
				}
				else
					address.Append("Unknown");
					// This runs after both branches, so the label is always replaced unless an
					// exception is thrown.
					m_lblAddress.Text = address.ToString();
				}
				catch (Exception genex)
				{
				bool showGui = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(genex);
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = showGui;
				}
			}

		private void LoadEnrolleeState(NGWebEnrollment enrollment)
		{
			try
			{
				m_lblName.Text = enrollment.Person.FullNameLastNameFirst;
				if (enrollment.Person.DateOfBirth.HasValue)
					m_lblDateOfBirth.Text = enrollment.Person.DateOfBirth.Value.ToShortDateString();
				else
					m_lblDateOfBirth.Text = "Unknown";

				string xStatus = string.Empty;
				// Each status sets the token box and the status text. A status not listed here
				// leaves the token box unchanged and the status text empty.
				switch (enrollment.EnrollmentStatus)
				{
					case PatientEnrollmentStatuses.NoEnrollmentInitiated:
						// Only this status shows the real token: pending and in-progress show a
						// fixed mask, and enrolled shows nothing. The button is disabled here, but
						// ToggleEmailWarning, which runs afterwards, enables it again for any
						// status except Enrolled.
						m_lblToken.Text = enrollment.EnrollmentToken;
						xStatus = "Not Enrolled";
						m_btnNewToken.Enabled = false;
						break;
					case PatientEnrollmentStatuses.AwaitingClaim:
						m_lblToken.Text = "XXX-XX-XXX";
						xStatus = "Enrollment Pending";
						// The times are added in their default string form, followed by a GMT
						// suffix.
						xStatus += Environment.NewLine + "Enrollment Sent : " + enrollment.ModifyTimeStampTZAdjusted + " GMT";
						xStatus += Environment.NewLine + "Token Expires : " + enrollment.EnrollmentTokenExpirationDate + " GMT";
						break;
					case PatientEnrollmentStatuses.InProgress:
						m_lblToken.Text = "XXX-XX-XXX";
						xStatus = "Enrollment In Progress";
						break;
					case PatientEnrollmentStatuses.Enrolled:
						m_lblToken.Text = string.Empty;
						xStatus = "Enrollment Completed : " + enrollment.EnrolledWhen + " GMT ";
						break;
				}
				m_lblNextMDStatus.Text = xStatus;
				// Enrollment is complete - they shouldn't make changes anymore.
				if (enrollment.EnrollmentStatus == PatientEnrollmentStatuses.Enrolled)
				{
					// The else branch only enables the e-mail box again, so the token box and its
					// caption stay disabled once an enrolled record has been shown.
					m_txtEmail.Enabled = false;
					m_lblTokenCaption.Enabled = false;
					m_lblToken.Enabled = false;
				}
				else
					m_txtEmail.Enabled = true;

				// Populate the state values.
				if (enrollment.Person.EmailAddresses.Count > 0)
					m_txtEmail.Text = enrollment.Person.EmailAddresses[0].EmailAddress;
				else
					m_txtEmail.Text = "";
			}
			catch (Exception genex)
			{
				bool showGui = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(genex);
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = showGui;
			}
		}

		private void m_txtEmail_TextChanged(object sender, EventArgs e)
		{
			// m_CurrentEnrollment is used without a null check, so this handler expects
			// SetupControl to have run. The typed text goes into the first address, or a new
			// address is created on the first edit.
			if (m_CurrentEnrollment.Person.EmailAddresses.Count > 0)
				m_CurrentEnrollment.Person.EmailAddresses[0].EmailAddress = m_txtEmail.Text;
			else
			{
				// No email address yet: create a new email address object for the Person.
				NGWebEmailAddress newEmailAddress = new NGWebEmailAddress(m_CurrentEnrollment.Person, m_txtEmail.Text, "Patient Portal Enrollment Email Address", true);
				newEmailAddress.EmailAddress = m_txtEmail.Text;
				m_CurrentEnrollment.Person.EmailAddresses.Add(newEmailAddress);
			}
			ToggleEmailWarning();
			// This fires on every text change, including the ones made by LoadEnrolleeState.
			if (ee != null)
				ee();   // let the view know that the data has been changed
        }

		private void ToggleEmailWarning()
		{
			// Does nothing before SetupControl is called.
			if (m_CurrentEnrollment != null)
			{
				// A person with no e-mail address is treated as having a missing e-mail.
				if (m_CurrentEnrollment.Person.EmailAddresses.Count > 0 && !string.IsNullOrEmpty(m_CurrentEnrollment.Person.EmailAddresses[0].EmailAddress.Trim()))
				{
					// Email is present.  Hide the warning.
					m_btnNewToken.Enabled = (m_CurrentEnrollment.EnrollmentStatus != PatientEnrollmentStatuses.Enrolled);
					// Both branches use the same rule for the button: it is enabled unless the
					// status is Enrolled. Only the warning's visibility depends on the e-mail, and
					// an address that is only whitespace counts as missing.
					m_PicBxWarning.Visible = false;
					m_lblWarning.Visible = false;
				}
				else
				{
					// Email is missing.  Show the warning unless enrollment is complete.
					m_btnNewToken.Enabled = (m_CurrentEnrollment.EnrollmentStatus != PatientEnrollmentStatuses.Enrolled);
					m_PicBxWarning.Visible = (m_CurrentEnrollment.EnrollmentStatus != PatientEnrollmentStatuses.Enrolled);
					m_lblWarning.Visible = (m_CurrentEnrollment.EnrollmentStatus != PatientEnrollmentStatuses.Enrolled);
				}
			}
		}

		private void m_lblAddressCaption_Click(object sender, EventArgs e)
		{
		}

		private void btnCopy_Click(object sender, EventArgs e)
		{
			// Copies the stored token, not the masked text shown in the box.
			Clipboard.SetText(m_CurrentEnrollment.EnrollmentToken);
        }

		private void m_btnNewToken_Click(object sender, EventArgs e)
		{
			try
			{
				// Reset the enrollment status
				m_CurrentEnrollment.EnrollmentStatus = PatientEnrollmentStatuses.NoEnrollmentInitiated;
				m_CurrentEnrollment.IsDirty = true;

				// Generate new data
				NextMDEnrollmentCode token = NextMDEnrollmentCode.CreateRandom();
				m_CurrentEnrollment.EnrollmentToken = token.ToString();
				// The expiry is 30 days from the local time now. For example, a token created at
				// noon on day 1 expires at noon on day 31.
				m_CurrentEnrollment.EnrollmentTokenExpirationDate = DateTime.Now.AddDays(30);

				//Display new data
				PopulateAddressField(m_CurrentEnrollment);
				LoadEnrolleeState(m_CurrentEnrollment);
				ToggleEmailWarning();
            }
			catch (Exception genex)
			{
				// Unlike the fill methods, this catch does not force ShowGUI on, so the handler's
				// current setting decides whether the error is shown.
				bool showGui = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(genex);
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = showGui;
			}
		}
	}
}
