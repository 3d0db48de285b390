/*
 * Checks whether the signed-in user may electronically prescribe the controlled substances in a
 * batch, then turns the outcome into audit entries and a warning. ValidateGalraNoUserProvider runs
 * its checks in a fixed order and stops at the first failure, returning a code, messages, the
 * affected medications and the provider it loaded. ProcessValidation takes that result and
 * provider, writes one audit entry per affected medication through LogEPCSPrescriptionError, shows
 * a message and returns whether to proceed. Call them in that order and pass the provider from the
 * first to the second.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;

using GalraNo.EMR.Data;
using GalraNo.DataAccess;
using GalraNo.Dialogs;
using GalraNo.Erx;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.Erx
{

	public class EpcsProviderValidator
	{
		private static string APP_NAME = "GalraNo.EMR.Data.Medication.EpcsProviderValidator";

		/// <summary>
		/// Validate the user is a provider to submit controlled substances
		/// </summary>
		public static EpcsProviderValidatorResult ValidateGalraNoUserProvider(IEnumerable<IControlledSubstance> itemData, string sPatientId, string sUserId, out ProviderData provider)
		{
			// Cleared first, so a caller sees null when the batch holds no controlled substances.
			provider = null;

			try
			{
				//only care about controlled substances to continue
				List<IControlledSubstance> cSubs = new List<IControlledSubstance>();
				foreach (IControlledSubstance item in itemData)
				{
					if (item.IsControlledSubstance)
						cSubs.Add(item);
				}

				// A batch without controlled substances returns the same parameterless result as a
				// batch that passes every check, and the database is never queried.
				if (cSubs.Count == 0)
					return new EpcsProviderValidatorResult();

				//get provider
				ProviderDbHelper dbProvider = new ProviderDbHelper();
				
				// The provider is looked up from CurrentEnv's assigned provider, not from sUserId;
				// this method uses sUserId only in the relationship check below.
				provider = dbProvider.GetProviderBasicInfo(CurrentEnv.enterprise_id, CurrentEnv.practice_id, CurrentEnv.assigned_provider_id);

				// A missing record and an empty Guid both count as not linked. The out provider
				// may then be null, and ProcessValidation does not read it for this code.
				if (provider == null || provider.Id == Guid.Empty)
				{
					string msg = @"The current GalraNo user is not linked to a provider.  You cannot e-Prescribe controlled substances.";
					return new EpcsProviderValidatorResult(EpcsProviderValidatorResultEnum.USER_NOT_LINKED_TO_PROVIDER, msg, String.Empty, cSubs);
				}

				//step.2  need a provider link type of SELF

				string rel = dbProvider.GetUserProviderRelationship(provider.EnterpriseId, provider.PracticeId, Convert.ToInt32(sUserId), provider.Id.ToString());

				// The match ignores case, so "self" also passes. A null relationship makes ToUpper
				// throw, and a non-numeric sUserId makes Convert.ToInt32 throw; both end in the
				// wrapping exception below.
				if (!rel.ToUpper().Equals(@"SELF"))
				{
					string msg = @"The provider linked to your user ID does not have a relationship of 'SELF'." +
						"\nThis relationship must exist before electronically sending controlled substances.";
					return new EpcsProviderValidatorResult(EpcsProviderValidatorResultEnum.USER_PROVIDER_NOT_SELF, msg, String.Empty, cSubs);
				}

				//step.3 valid dea - verify DEA of provider.

				if (!Utility.IsValidDEANumber(provider.DeaNbr))
				{

					// Every failure result before step 5 carries the full cSubs list, so every
					// controlled substance in the batch is audited.
					string msg = string.Format("The DEA Number for provider {0} is either missing or invalid.\nA valid DEA number is required for submitting controlled substances.", provider.FullName);
					return new EpcsProviderValidatorResult(EpcsProviderValidatorResultEnum.USER_PROVIDER_INVALID_DEA, msg, String.Empty, cSubs);

				}

				// This runs only after the DEA number has passed validation; a number longer than
				// nine characters is treated as institutional and refused.
				if (provider.DeaNbr.Length > 9)
				{
					string msg = string.Format(@"Provider {0} is an institutional practitioner and cannot send an eRx transmission.", provider.FullName);
					return new EpcsProviderValidatorResult(EpcsProviderValidatorResultEnum.USER_PROVIDER_IS_INSTITUTIONAL_PRACTITIONER, msg, String.Empty, cSubs);
				}

				//step.4 service level - make sure the provider is registered to submit cs.

				int nServiceLevel = Utility.GetProviderSurescriptsServiceLevel(provider.Id.ToString(), provider.EnterpriseId, provider.PracticeId);

				// The provider's Surescripts service level must include the ePCS level, as checked
				// by Utility.VerifyServiceLevel.
				if (!Utility.VerifyServiceLevel(enumServiceLevel.PRESCREPCS, nServiceLevel))
				{
					string msg = string.Format(@"The provider {0} does not have the ePCS service level set.", provider.FullName);
					return new EpcsProviderValidatorResult(EpcsProviderValidatorResultEnum.PROVIDER_NO_EPCS_SERVICE_LEVEL, msg, String.Empty, cSubs);
				}

				//step.5 - logged in vs prescribing provider
				List<IControlledSubstance> providerNotOnMedication = new List<IControlledSubstance>();
				// This fixed summary is shown to the user, while sbPresciber collects the
				// offending medication names under a header, one indented line each.
				string msgPresciber = "You have selected controlled substances that are not prescribed by the provider linked to your user ID.\nOnly the prescribing provider is allowed to sign the prescription.";
				StringBuilder sbPresciber = new StringBuilder();
				sbPresciber.AppendFormat("Medications with incorrect provider:{0}", Environment.NewLine);

				foreach (IControlledSubstance sub in cSubs)
				{
					// Guid.ToString yields lowercase hex, so both sides are upper-cased. A
					// medication is flagged when its ProviderId differs from the loaded provider's
					// Id, or when CurrentEnv.assigned_provider_id differs from the upper-case form
					// of that Id.
					if (sub.ProviderId.ToUpper() != provider.Id.ToString().ToUpper() ||  // mis-prescribed
						CurrentEnv.assigned_provider_id != provider.Id.ToString().ToUpper()) // prescriber <> submitter

					{
						providerNotOnMedication.Add(sub);
						sbPresciber.AppendFormat("     {0}{1}", sub.SearchedMedName, Environment.NewLine);
					}
				}

				// Unlike the earlier checks, only the flagged medications go into this result, so
				// only they are audited.
				if (providerNotOnMedication.Count > 0)
				{
					return new EpcsProviderValidatorResult(EpcsProviderValidatorResultEnum.USER_PROVIDER_IS_NOT_PRESCRIBER, msgPresciber, sbPresciber.ToString(), providerNotOnMedication);
				}

				return new EpcsProviderValidatorResult();
			}
			catch (Exception ex)
			{
				// Any failure, including database, parsing or enumeration errors, is rethrown as
				// one exception with the original as InnerException.
				throw new Exception("Error trying to validate an ePCS provider.", ex);
			}
		}

		/// <param name="sAuditPrefix">Use to prefix log errors with an identifier</param>
		public static bool ProcessValidation(EpcsProviderValidatorResult result, string sPatientId, string sUserId, string sAuditPrefix, string sMsgBoxHeader, ProviderData pprovider)
		{
			// SUCCESS logs nothing and returns true. Every other code logs one audit entry per
			// medication in ErrorMedications, shows a warning and returns false.
			switch (result.ResultCode)
			{
				case EpcsProviderValidatorResultEnum.SUCCESS:

					return true;

				case EpcsProviderValidatorResultEnum.USER_NOT_LINKED_TO_PROVIDER:

					#region error

					// The provider may be null for this code, so enterprise and practice come from
					// CurrentEnv and an empty Guid is logged as the provider id.
					string enterpriseid = CurrentEnv.enterprise_id;
					string practiceid = CurrentEnv.practice_id;

					foreach (IControlledSubstance med in result.ErrorMedications)
					{
						LogEPCSPrescriptionError(
							ePCSAudit.AuditTypeEnum.EPCS_PROVIDER_NOT_CORRECT, //AuditType
								result.ErrorMessage, //strMessage
							med,
								Guid.Empty.ToString(), //sCurrentProviderId
								sPatientId, //sCurrentPatientId
								enterpriseid, //string sEnterpriseId,
								practiceid, //string sPracticeId,
								sUserId, //sCurrentUserId
								sAuditPrefix
								);
					}

					MessageBox.Show(result.ErrorMessage, sMsgBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning);

					return false;

					#endregion

				case EpcsProviderValidatorResultEnum.USER_PROVIDER_NOT_SELF:

					#region error

					// From here on pprovider is dereferenced, so it must be the non-null provider
					// returned by ValidateGalraNoUserProvider.
					foreach (IControlledSubstance med in result.ErrorMedications)
					{
						LogEPCSPrescriptionError(
							ePCSAudit.AuditTypeEnum.EPCS_PROVIDER_NOT_CORRECT, //nAuditType
							result.ErrorMessage, //strMessage
							med, //tMedAudit.PATIENT_MED
							pprovider.Id.ToString(), //tMedAudit.PROVIDER_ID
							sPatientId, //sCurrentPatientId
							pprovider.EnterpriseId, //tMedAudit.ENTERPRISE_ID
							pprovider.PracticeId, //tMedAudit.PRACTICE_ID
							sUserId, //sCurrentUserId
							sAuditPrefix
							);
					}

					MessageBox.Show(result.ErrorMessage, sMsgBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning);

					return false;

					#endregion
				// This case is logged with the PROV_NOT_ACTIVE audit type. It is shown in
				// ErrorMessageBox with SimpleErrorMessage as the text and DetailedErrorMessage as
				// the single detail entry, instead of a plain MessageBox.
				case EpcsProviderValidatorResultEnum.USER_PROVIDER_IS_NOT_PRESCRIBER:

					#region error

					foreach (IControlledSubstance med in result.ErrorMedications)
					{
						LogEPCSPrescriptionError(
							ePCSAudit.AuditTypeEnum.PROV_NOT_ACTIVE, //AuditType
							result.ErrorMessage, //strMessage
							med,
							pprovider.Id.ToString(), //sCurrentProviderId
							sPatientId, //sCurrentPatientId
							pprovider.EnterpriseId, //string sEnterpriseId,
							pprovider.PracticeId, //string sPracticeId,
							sUserId, //sCurrentUserId
							sAuditPrefix
						);
					}

					GalraNo.EMR.PatientEducation.ErrorMessageBox.Show(result.SimpleErrorMessage, sMsgBoxHeader, "", true, new string[] { result.DetailedErrorMessage }, null);

					return false;

					#endregion

				case EpcsProviderValidatorResultEnum.USER_PROVIDER_INVALID_DEA:

					#region error
					foreach (IControlledSubstance med in result.ErrorMedications)
					{
						LogEPCSPrescriptionError(
							ePCSAudit.AuditTypeEnum.EPCS_PROVIDER_DEA_INVALID, //AuditType
							result.ErrorMessage, //strMessage
							med,
							pprovider.Id.ToString(), //sCurrentProviderId
							sPatientId, //sCurrentPatientId
							pprovider.EnterpriseId, //string sEnterpriseId,
							pprovider.PracticeId, //string sPracticeId,
							sUserId, //sCurrentUserId
							sAuditPrefix
						);
					}

					MessageBox.Show(result.ErrorMessage, sMsgBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning);

					return false;
					#endregion


				// It shares the EPCS_PROVIDER_DEA_INVALID audit type with the invalid-DEA case, so
				// only the message tells the two apart.
				case EpcsProviderValidatorResultEnum.USER_PROVIDER_IS_INSTITUTIONAL_PRACTITIONER:

					#region error
					foreach (IControlledSubstance med in result.ErrorMedications)
					{
						LogEPCSPrescriptionError(
							ePCSAudit.AuditTypeEnum.EPCS_PROVIDER_DEA_INVALID, //AuditType
							result.ErrorMessage, //strMessage
							med,
							pprovider.Id.ToString(), //sCurrentProviderId
							sPatientId, //sCurrentPatientId
							pprovider.EnterpriseId, //string sEnterpriseId,
							pprovider.PracticeId, //string sPracticeId,
							sUserId, //sCurrentUserId
							sAuditPrefix
						);
					}

					MessageBox.Show(result.ErrorMessage, sMsgBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning);

					return false;
					#endregion


				case EpcsProviderValidatorResultEnum.PROVIDER_NO_EPCS_SERVICE_LEVEL:

					#region error

					foreach (IControlledSubstance med in result.ErrorMedications)
					{
						LogEPCSPrescriptionError(
							ePCSAudit.AuditTypeEnum.NO_RX_EPCS_SERVLEVEL, //AuditType
							result.ErrorMessage, //strMessage
							med,
							pprovider.Id.ToString(), //sCurrentProviderId
							sPatientId, //sCurrentPatientId
							pprovider.EnterpriseId, //string sEnterpriseId,
							pprovider.PracticeId, //string sPracticeId,
							sUserId, //sCurrentUserId
							sAuditPrefix
						);
					}

					MessageBox.Show(result.ErrorMessage, sMsgBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning);

					return false;

					#endregion


				// Any code without its own case is logged as EPCS_NOT_SETUP, and pprovider is read
				// here as well.
				default:
					#region log not setup error

					foreach (IControlledSubstance med in result.ErrorMedications)
					{
						LogEPCSPrescriptionError(
							ePCSAudit.AuditTypeEnum.EPCS_NOT_SETUP, //AuditType
							result.ErrorMessage, //strMessage
							med,
							pprovider.Id.ToString(), //sCurrentProviderId
							sPatientId, //sCurrentPatientId
							pprovider.EnterpriseId, //string sEnterpriseId,
							pprovider.PracticeId, //string sPracticeId,
							sUserId, //sCurrentUserId
							sAuditPrefix
						);
					}

					MessageBox.Show(result.ErrorMessage, sMsgBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning);

					return false;

					#endregion

			}
		}

		/// <summary>
		/// When a prefix is given it goes in front of the message, e.g. prefix "Sign" and message
		/// "Bad DEA" give "Sign: Bad DEA", and the entry is then written through
		/// ePCSAudit.CreateAccessErrorLog.
		/// </summary>
		private static void LogEPCSPrescriptionError(ePCSAudit.AuditTypeEnum AuditType, 
			string sMsg, 
			IControlledSubstance med, 
			string sCurrentProviderId, 
			string sPatientId, 
			string sEnterpriseId, 
			string sPracticeId,
			string sUserId, 
			string sAuditPrefix)
		{
			//verify we have a value for sAuditPrefix	 and prefix our message with it if it's there
			if (!String.IsNullOrEmpty(sAuditPrefix))
				sMsg = $"{sAuditPrefix}: {sMsg}";

			// A null medication is logged with an empty Guid and a false controlled-substance
			// flag.
			ePCSAudit.CreateAccessErrorLog(
					AuditType,
					sMsg,
					sCurrentProviderId,
					sPatientId,
					sEnterpriseId,
					sPracticeId,
					med == null ? Guid.Empty : med.PatientMedGuid,
					sUserId,
					med == null ? false : med.IsControlledSubstance);
		}
	}
}
