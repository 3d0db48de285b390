/*
 * Holds six context IDs and uses them to run medication refill actions. SetIds must be called
 * first: every method except ShowRefillRequestDetails checks AllIdsSet before it does anything
 * else. ShowMedicationRenewal opens the refill management window. The other refill methods build a
 * MedicationRenewalDbHelper from the stored IDs and pass the call on to it. Every public method
 * catches exceptions, shows the message in a message box and returns false (or just returns)
 * instead of rethrowing.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Popups
{
	public class MedicationRenewalInterface : _IMedicationRenewal, IDisposable 
	{
		#region Effed up IDs
		/// <summary>
		/// An empty string, or int.MinValue for UserId, means "not set" to AllIdsSet. Passing one
		/// of these values to SetIds leaves the instance unusable.
		/// </summary>
		private string EnterpriseId = "";
		private string PracticeId = "";
		private string LocationId = "";
		private int UserId = int.MinValue;
		private string ProviderId = "";
		private string PersonId = "";
		#endregion

		#region Constructor
		public MedicationRenewalInterface()
		{

		}
		#endregion

		#region Dispose
		/// <summary>
		/// Dispose does nothing. The instance holds no resources, because every form and helper is
		/// created and released inside a single call.
		/// </summary>
		public void Dispose()
		{

		}
		#endregion

		#region Set Ids
        /// <summary>
        /// All six IDs are overwritten together, and no value is validated here. A null ID is not
        /// equal to "", so AllIdsSet counts it as set.
        /// </summary>
        public bool SetIds(string enterprise_id, string practice_id, string location_id, int user_id, string provider_id, string person_id)
        {
            try
            {
                EnterpriseId = enterprise_id;
                PracticeId = practice_id;
                LocationId = location_id;
                UserId = user_id;
                ProviderId = provider_id;
                PersonId = person_id;
            }
            catch (Exception exc)
            {
                MessageBox.Show("Error:\r\n" + exc.Message);
                return false;
            }
            return true;
        }
        #endregion

		#region ShowMedicationRenewal
        public bool ShowMedicationRenewal(bool ShowNoResultsMessage, string MessageID)
        {
			try
			{
                // A missing ID is raised as an exception so the catch below handles it. The caller
                // then sees the message box and gets false.
                if (!AllIdsSet)
                {
                    throw new Exception("Required IDs have not been set.");
                }

                // The using block disposes the form after its modal dialog closes. UserId is
                // passed to the form as a string, while the helper in the other methods takes it
                // as an int.
                using (GalraNo.EMR.Dialogs.ERx.frmManageRefills Refill = new GalraNo.EMR.Dialogs.ERx.frmManageRefills(EnterpriseId, PracticeId, LocationId, UserId.ToString(), ProviderId, PersonId, MessageID))
                {
                    //  Show the manage refills window only if there are refills for this person.
                    if (Refill.HasRefillsToShow)
                    {
                        Refill.ShowDialog();
                    }
                    else
                    {
                        // Callers that check for refills silently can pass false here. The method
                        // returns true whether or not anything was shown.
                        if (ShowNoResultsMessage)
                        {
                            MessageBox.Show("No refills found for this patient", "Medication Renewal", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                    }
                }
			}
			catch (Exception exc)
			{
				MessageBox.Show(exc.Message);
				return false;
			}
			// True only means no exception occurred. It does not mean refills were found or acted
			// on.
			return true;
		}
		#endregion

		#region RefillResponseOnly
        public bool RefillResponseOnly(string RequestID, string sRefillQty, string sNotesToPharmacy, bool CompleteTask)
        {
			try
			{
                if (!AllIdsSet)
                {
                    throw new Exception("Required IDs have not been set.");
                }
                // A new helper is built for each call, so no helper state carries over from one
                // call to the next.
                MedicationRenewalDbHelper helper = new MedicationRenewalDbHelper(EnterpriseId, PracticeId, LocationId, ProviderId, PersonId, UserId);

				// When the helper returns false, this method returns false without showing a
				// message. Only exceptions show a message box.
				if (!helper.RefillResponseOnly(RequestID, sRefillQty, sNotesToPharmacy, CompleteTask)) return false;
			}
			catch (Exception exc)
			{
				MessageBox.Show(exc.Message);
				return false;
			}
			return true;
		}
		#endregion

		#region RefillApprove
		public bool RefillApprove(string RequestID, int refills, bool CompleteTask)
		{
			bool blnReturn = true;

			try
			{
                if (!AllIdsSet)
                {
                    throw new Exception("Required IDs have not been set.");
                }
                MedicationRenewalDbHelper helper = new MedicationRenewalDbHelper(EnterpriseId, PracticeId, LocationId, ProviderId, PersonId, UserId);

				// String.Empty is passed as the helper's fourth argument. The two ID-checked
				// methods in this class that take refills as an int share this pattern.
				blnReturn = helper.RefillApprove(RequestID, refills, CompleteTask, String.Empty);
			}
			catch (Exception exc)
			{
				MessageBox.Show(exc.Message);
				return false;
			}
			return blnReturn;
		}
		#endregion

		#region RefillApproveOther
		public bool RefillApproveOther(string RequestID, bool CompleteTask)
		{
            // The initial true is always replaced by the helper's result or by the false in the
            // catch.
            bool blnReturn = true;

            try
            {
                if (!AllIdsSet)
                {
                    throw new Exception("Required IDs have not been set.");
                }
                MedicationRenewalDbHelper helper = new MedicationRenewalDbHelper(EnterpriseId, PracticeId, LocationId, ProviderId, PersonId, UserId);

                blnReturn = helper.RefillApproveOther(RequestID, CompleteTask);
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
                return false;
            }
            return blnReturn;
		}

        /// <summary>
        /// This overload passes the refill quantity and pharmacy notes on as strings, with no
        /// parsing here.
        /// </summary>
        public bool RefillApproveOther(string RequestID, string sRefillQty, string sNotesToPharmacy, bool CompleteTask)
        {
            try
            {
                if (!AllIdsSet)
                {
                    throw new Exception("Required IDs have not been set.");
                }
                MedicationRenewalDbHelper helper = new MedicationRenewalDbHelper(EnterpriseId, PracticeId, LocationId, ProviderId, PersonId, UserId);

                if (!helper.RefillApproveOther(RequestID, sRefillQty, sNotesToPharmacy, CompleteTask)) return false;
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
                return false;
            }
            return true;
        }
		#endregion

		#region RefillDeny
		public bool RefillDeny(string RequestID, GalraNo.Erx.Data.enumSureScriptsDenyReason reason, bool CompleteTask)
		{
			bool blnReturn = true;

			try
			{
                if (!AllIdsSet)
                {
                    throw new Exception("Required IDs have not been set.");
                }
                MedicationRenewalDbHelper helper = new MedicationRenewalDbHelper(EnterpriseId, PracticeId, LocationId, ProviderId, PersonId, UserId);

				blnReturn = helper.RefillDeny(RequestID, reason, CompleteTask);
			}
			catch (Exception exc)
			{
				MessageBox.Show(exc.Message);
				return false;
			}
			return blnReturn;
		}
		#endregion

		#region RefillDenyOther
		public bool RefillDenyOther(string RequestID, bool CompleteTask)
		{
			// Shortcut overload that calls the full overload with the Other reason and empty
			// notes.
			return RefillDenyOther(RequestID, GalraNo.Erx.Data.enumSureScriptsDenyReason.Other, String.Empty, CompleteTask);
		}

		public bool RefillDenyOther(string RequestID, GalraNo.Erx.Data.enumSureScriptsDenyReason Reason, string Notes, bool CompleteTask)
		{
			bool blnReturn = true;

			try
			{
                if (!AllIdsSet)
                {
                    throw new Exception("Required IDs have not been set.");
                }
                MedicationRenewalDbHelper helper = new MedicationRenewalDbHelper(EnterpriseId, PracticeId, LocationId, ProviderId, PersonId, UserId);

				blnReturn = helper.RefillDenyOther(RequestID, Reason, Notes, CompleteTask);
			}
			catch (Exception exc)
			{
				MessageBox.Show(exc.Message);
				return false;
			}
			return blnReturn;
		}
		#endregion

		#region ShowRefillRequestDetails
		/// <summary>
		/// Unlike the other methods, this one neither checks AllIdsSet nor returns a result. It
		/// only shows the details dialog.
		/// </summary>
		public void ShowRefillRequestDetails(string TaskID)
		{
			try
			{
				GalraNo.Erx.frmRefillRequestDetails oFRM = new GalraNo.Erx.frmRefillRequestDetails();

				// TaskID is set before ShowDialog so the form has it when it opens.
				oFRM.TaskID = TaskID;
				oFRM.ShowDialog();
			}
			catch (Exception exc)
			{
				MessageBox.Show(exc.Message);
				return;
			}
			return;
		}
		#endregion
        
        private bool AllIdsSet
        {
            // All six IDs must differ from their sentinels. For example,
            // SetIds("E","P","L",int.MinValue,"V","X") makes this false, so every ID-checked
            // method fails.
            get { return (EnterpriseId != "" && PracticeId != "" && LocationId != "" && UserId != int.MinValue && ProviderId != "" && PersonId != ""); }
        }
	}
}
