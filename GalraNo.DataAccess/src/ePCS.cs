using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Security.Cryptography;

using GalraNo.Data;
using GalraNo.Core.Cryptography;
namespace GalraNo.DataAccess
{
    /// <summary>
    /// this class has routines to retrieve and store public.user_epcs table values
    /// they are enrichly encrypted/decrypted on the GalraNo.Core.Cryptography module if they are not encrypted
    /// before storaged or after retrieval
    /// </summary>
    public class ePCSAccess
    {
		/// <summary>
		/// This tag goes into the salted plain text before encryption. The trailing dash in the
		/// tag, followed by the format's own dash, gives a double dash. For example, user 42 gives
		/// "AES128--42".
		/// </summary>
		private const string AES128 = "AES128-";
		private static readonly string APP_NAME = "GalraNo.DataAccess.ePCSAccess";

		#region enums
		/// <summary>
		/// The numeric values are what get stored, as strings, after encryption: Disabled is "0"
		/// and Enabled is "1". NotSet is never written by this class. It is only returned when
		/// nothing can be read back.
		/// </summary>
		public enum AccessStatusEnum
		{
			Disabled = 0,
			Enabled,
			NotSet,
		}
		#endregion enums
		#region public methods

		/// <summary>
		/// call this method when you want to enable Electronic prescription provider functionality for a given user
		/// </summary>
		/// <param name="iUserID">User to change registrar</param>
		/// <param name="iLoggedInUserID">Logged in user calling method</param>
		/// <param name="iCreatorID"></param>
		public static ePCSResult EnableRegistrar(int iUserID, int iLoggedInUserID, int iCreatorID)
		{
			// The creator id is recorded as modified_by and, on first insert, as both created_by
			// and modified_by.
			return SetRegistrarStatus(iUserID, iLoggedInUserID, iCreatorID, AccessStatusEnum.Enabled);
		}

		/// <summary>
		/// call this method when you want to disable Electronic prescription provider functionality for a given user
		/// </summary>
		/// <param name="iUserID">User to change registrar</param>
		/// <param name="iLoggedInUserID">Logged in user calling method</param>
		/// <param name="iCreatorID"></param>
		public static ePCSResult DisableRegistrar(int iUserID, int iLoggedInUserID, int iCreatorID)
		{
			return SetRegistrarStatus(iUserID, iLoggedInUserID, iCreatorID, AccessStatusEnum.Disabled);
		}

		/// <summary>
		/// returns the current Registrar setting for a given user
		/// </summary>
		/// <param name="iUserID">target user to check status for</param>
		public static AccessStatusEnum GetRegistrarStatus(int iUserID)
		{
			// This returns NotSet when the user has no user_epcs row or the stored value cannot be
			// decrypted or parsed.
			return GetColumnValueForUser("registrar", iUserID);
		}


		/// <summary>
		/// call this method when you want to enable Electronic prescription provider functionality for a given user
		/// </summary>
		/// <param name="iUserID">User to change registrar</param>
		/// <param name="iLoggedInUserID">Registrar calling method</param>
		/// <param name="iRegistrar1"></param>
		/// <param name="iRegistrar2"></param>
		public static ePCSResult EnablePrescriber(int iUserID, int iLoggedInUserID, int iRegistrar1, int iRegistrar2)
		{
			// Both registrar ids must differ from each other, the first must differ from the
			// target user, and both must currently be Enabled registrars.
			return SetPrescriberStatus(iUserID, iLoggedInUserID, iRegistrar1, iRegistrar2, AccessStatusEnum.Enabled);
		}

		/// <summary>
		/// call this method when you want to disable Electronic prescription provider functionality for a given user
		/// </summary>
		/// <param name="iUserID">User to change registrar</param>
		/// <param name="iLoggedInUserID">Registrar calling method</param>
		/// <param name="iRegistrar1"></param>
		/// <param name="iRegistrar2"></param>
		public static ePCSResult DisablePrescriber(int iUserID, int iLoggedInUserID, int iRegistrar1, int iRegistrar2)
		{
			return SetPrescriberStatus(iUserID, iLoggedInUserID, iRegistrar1, iRegistrar2, AccessStatusEnum.Disabled);
		}


		/// <summary>
		/// returns the current Prescriber setting for a given user
		/// </summary>
		/// <param name="iUserID">target user to check status for</param>
        public static AccessStatusEnum GetPrescriberStatus(int iUserID)
		{
			// This follows the same rules as the registrar read: a missing or unreadable value
			// gives NotSet.
			return GetColumnValueForUser("prescriber", iUserID);
		}
        /// <summary>
        /// check if user's provider has DEA number or not
        /// </summary>
        /// <param name="iUserID"></param>
        /// <param name="sPracticeID"></param>
        /// <returns></returns>
        public static ePCSResult HasDeaNumber(int iUserID, string sPracticeID)
        {
            // The default result is SUCCESS. It is replaced below on every path where the query
            // runs.
            ePCSResult result = new ePCSResult();

            using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                try
                {
                    // The provider is matched through the user's "Self" relationship in the given
                    // practice. Only the first matching row is examined.
                    string sql = @"SELECT dea_nbr FROM provider_practice_mstr pp 
                                INNER JOIN user_provider_xref ux ON ux.provider_id = pp.provider_id AND ux.practice_id = pp.practice_id
                                INNER JOIN user_provider_relationship ur ON ur.relationship_id = ux.relationship_id
                                WHERE ux.user_id = p_user_id
                                AND ux.practice_id = p_practice_id
                                AND ur.relationship_desc = p_relationship";

                    List<SmartParam> parms = new List<SmartParam>();
                    parms.Add(new SmartParam("p_user_id", iUserID));
                    parms.Add(new SmartParam("p_practice_id", sPracticeID));
                    parms.Add(new SmartParam("p_relationship", "Self"));

                    using (var sdt2 = new SmartDataTable(sql, client, parms.ToArray()))
                    {
                        // No linked Self provider is reported the same way as a provider with an
                        // empty DEA number.
                        if (sdt2.Count == 0)
                        {
                            result.ResultCode = ePCSResultCodesEnum.FAILURE_USER_HAS_NO_DEA_NUMBER;
                        }
                        else
                        {
                            foreach (SmartRow dr2 in sdt2)
                            {
                                if (string.IsNullOrEmpty(dr2["dea_nbr"].GetString()))
                                    result.ResultCode = ePCSResultCodesEnum.FAILURE_USER_HAS_NO_DEA_NUMBER;
                                else
                                    result.ResultCode = ePCSResultCodesEnum.SUCCESS;//has DEA number
                                // Only the first row decides the result. Any later rows for the
                                // same user and practice are ignored.
                                break;//shouldn't run more than once, will only have one loop regardless
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // A query failure is returned as FAILURE_OTHER rather than thrown, with the
                    // original exception kept as the inner exception.
                    result = new ePCSResult(
                        new Exception(string.Format("App failed to check DEA number for user:{0}.", iUserID), e),
                        ePCSResultCodesEnum.FAILURE_OTHER);
                }
            }
           
            return result;

        }

        #endregion public methods

        #region private support methods
        /// <summary>
        /// Worker - sets the registrar status for a given Prescriber
        /// </summary>
        /// <param name="iUserID">target user to set</param>
        /// <param name="iLoggedInUserID">Logged in user calling method</param>
        /// <param name="iCreatorID"></param>
		/// <param name="eStatus">status to set</param>
		/// <returns></returns>
		private static ePCSResult SetRegistrarStatus(int iUserID, int iLoggedInUserID, int iCreatorID, AccessStatusEnum eStatus)
		{
			ePCSResult result = new ePCSResult();
			// The value is encrypted before the connection opens. This means an encryption failure
			// is not caught below and escapes the method.
			string sEnc = GetEncryptedValue(((int)eStatus).ToString(), iUserID);

			DatabaseClient client = null;
			try
			{
				client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

				string sAction = string.Format("Setting Registrar status to {0}.", eStatus.ToString());
				// The success audit is written before the update. If the update then fails, a
				// second audit with bSuccessful false follows, so one change can leave two audit
				// rows. An exception from this audit call is caught below and turned into
				// FAILURE_OTHER, so no update is made.
				ePCSAudit.CreateLogicalAccessChangeLog(ePCSAudit.AuditTypeEnum.RegistrarLogicalAccessControlChange, 
					sAction, iUserID, iLoggedInUserID, iCreatorID, null, true);

				List<SmartParam> parms = new List<SmartParam>();
				StringBuilder sql = new StringBuilder();

				sql.Append(" UPDATE user_epcs ");
				sql.Append(" SET modify_timestamp=@pNow ");
				sql.Append("     , registrar=@pRegistrar ");
				sql.Append("     , modified_by=@pMod ");
				sql.Append(" WHERE user_id=@pUserID ");
				parms.Add(new SmartParam("@pUserID", iUserID));
				parms.Add(new SmartParam("@pNow", System.DateTime.Now));
				parms.Add(new SmartParam("@pRegistrar", sEnc));
				parms.Add(new SmartParam("@pMod", iCreatorID));

				// When no row is updated, the user has no user_epcs row yet, so one is inserted.
				// The other flag is seeded as an encrypted "0", which is Disabled.
				if (client.ExecuteNonQuery(sql.ToString(), parms.ToArray()) < 1)
				{
					//was an insert
					sql.Length = 0;
					sql.Append(" INSERT INTO user_epcs (user_id, registrar, prescriber, create_timestamp, modify_timestamp, created_by, modified_by) ");
					sql.Append(" VALUES (@pUserID, @pRegistrar, @pPrescriber, @pCreate, @pModify, @pcreated_by, @pmodified_by) ");
					// The salt includes the current second, so this ciphertext generally differs
					// from earlier encryptions of the same value.
					string encDefault = GetEncryptedValue("0", iUserID); //"false"
					parms.Clear();
					parms.Add(new SmartParam("@pUserID", iUserID));
					parms.Add(new SmartParam("@pRegistrar", sEnc));
					parms.Add(new SmartParam("@pPrescriber", encDefault));
					DateTime dtNow = DateTime.Now;
					parms.Add(new SmartParam("@pCreate", dtNow));
					parms.Add(new SmartParam("@pModify", dtNow));
                    parms.Add(new SmartParam("@pcreated_by", iCreatorID));
                    parms.Add(new SmartParam("@pmodified_by", iCreatorID));
				    client.ExecuteNonQuery(sql.ToString(), parms.ToArray());
				}
			}
			catch (Exception ex)
			{
				result = new ePCSResult(new Exception(string.Format("App failed to enter user/ePCS Registrar value for user:{0}.", iUserID), ex),
					ePCSResultCodesEnum.FAILURE_OTHER);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}

			// Failures are audited as unsuccessful using the error message as the description.
			if (result.ResultCode != ePCSResultCodesEnum.SUCCESS)
			{
				ePCSAudit.CreateLogicalAccessChangeLog(ePCSAudit.AuditTypeEnum.RegistrarLogicalAccessControlChange, result.ErrorMessage, 
					iUserID, iLoggedInUserID, iCreatorID, null, false);
			}

			return result;
		}

		/// <summary>
		/// Worker - sets the Prescriber status for a given user
		/// </summary>
		/// <param name="iUserID">target user to set registrar for</param>
		/// <param name="iLoggedInUserID">Logged in user calling method</param>
		/// <param name="iRegistrar1">Logged in user id</param>
		/// <param name="iRegistrar2">User id of second registrar approving change</param>
		/// <param name="eStatus">status to set</param>
		/// <returns></returns>
		private static ePCSResult SetPrescriberStatus(int iUserID, int iLoggedInUserID, int iRegistrar1, int iRegistrar2, AccessStatusEnum eStatus)
		{
			ePCSResult result = new ePCSResult();

			// These checks are ordered. Self-assignment is reported before a duplicate registrar,
			// and both are reported before any database lookup of registrar status.
			if (iUserID.Equals(iRegistrar1))
			{
				result = new ePCSResult(new Exception("Registrar 1 cannot set its own Prescriber status."),
					ePCSResultCodesEnum.FAILURE_USER1_CANNOT_SET_OWN_STATUS);
			}
			else if (iRegistrar1.Equals(iRegistrar2))
			{
				result = new ePCSResult(new Exception("Registrar 1 cannot be the same user as Registrar 2."), 
					ePCSResultCodesEnum.FAILURE_USER1_AND_USER2_CANNOT_BE_SAME);
			}
			else
			{
				//check that Registrar has the proper registrar setting
				if(GetRegistrarStatus(iRegistrar1) != AccessStatusEnum.Enabled)
				{
					// Each status lookup opens its own connection. A registrar with no user_epcs
					// row reads as NotSet and is rejected here.
					result = new ePCSResult(new Exception("Registrar 1 is not an active Registrar."), 
						ePCSResultCodesEnum.FAILURE_USER1_NOT_A_REGISTRAR);
				}
				else if(GetRegistrarStatus(iRegistrar2) != AccessStatusEnum.Enabled)
				{
					result = new ePCSResult(new Exception("Registrar 2 is not an active Registrar."), 
						ePCSResultCodesEnum.FAILURE_USER2_NOT_A_REGISTRAR);
				}
			}

			// Nothing is audited or written unless every approval check passed. Rejected requests
			// reach only the failure audit below.
			if (result.ResultCode == ePCSResultCodesEnum.SUCCESS)
			{
				string sAction = string.Format("Setting Prescriber status set to {0}.", eStatus.ToString());
				ePCSAudit.CreateLogicalAccessChangeLog(ePCSAudit.AuditTypeEnum.PrescriberLogicalAccessControlChange, sAction, 
					iUserID, iLoggedInUserID, iRegistrar1, iRegistrar2, true);

				string sEnc = GetEncryptedValue(((int)eStatus).ToString(), iUserID);

				DatabaseClient client = null;
				try
				{
					client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

					List<SmartParam> parms = new List<SmartParam>();
					StringBuilder sql = new StringBuilder();
					sql.Append(" UPDATE user_epcs ");
					sql.Append(" SET modify_timestamp=@pNow ");
					sql.Append("     , prescriber=@pPrescriber ");
					sql.Append("     , modified_by=@pMod ");
					sql.Append(" WHERE user_id=@pUserID ");
					parms.Add(new SmartParam("@pUserID", iUserID));
					parms.Add(new SmartParam("@pNow", System.DateTime.Now));
					parms.Add(new SmartParam("@pPrescriber", sEnc));
					// Registrar 1 is recorded as modified_by. Registrar 2 is written only as
					// modified_by on first insert and is otherwise kept only in the audit row.
					parms.Add(new SmartParam("@pMod", iRegistrar1));

					if (client.ExecuteNonQuery(sql.ToString(), parms.ToArray()) < 1)
					{
						//was an insert
						sql.Length = 0;
						sql.Append(" INSERT INTO user_epcs (user_id, registrar, prescriber, create_timestamp, modify_timestamp, created_by, modified_by) ");
						sql.Append(" VALUES (@pUserID, @pRegistrar, @pPrescriber, @pCreate, @pModify, @pcreated_by, @pmodified_by) ");
						// A newly created row gets a Disabled registrar flag alongside the
						// requested prescriber flag.
						string encDefault = GetEncryptedValue("0", iUserID); //"false"
						parms.Clear();
						parms.Add(new SmartParam("@pUserID", iUserID));
						parms.Add(new SmartParam("@pRegistrar", encDefault));
						parms.Add(new SmartParam("@pPrescriber", sEnc));
						DateTime dtNow = DateTime.Now;
						parms.Add(new SmartParam("@pCreate", dtNow));
						parms.Add(new SmartParam("@pModify", dtNow));
						parms.Add(new SmartParam("@pcreated_by", iRegistrar1));
						parms.Add(new SmartParam("@pmodified_by", iRegistrar2));

						client.ExecuteNonQuery(sql.ToString(), parms.ToArray());
					}
				}
				catch (Exception ex)
				{
					// The database error is wrapped and returned rather than thrown. The caller
					// must inspect ResultCode.
					result = new ePCSResult(new Exception(string.Format("App failed to enter user/ePCS Prescriber value for user:{0}.", iUserID), ex), ePCSResultCodesEnum.FAILURE_OTHER);
				}
				finally
				{
					if (client != null)
					{
						client.Dispose();
					}
				}
			}

			if (result.ResultCode != ePCSResultCodesEnum.SUCCESS)
			{
				ePCSAudit.CreateLogicalAccessChangeLog(ePCSAudit.AuditTypeEnum.PrescriberLogicalAccessControlChange, 
					result.ErrorMessage, iUserID, iLoggedInUserID, iRegistrar1, iRegistrar2, false);
			}

			return result;
		}

		/// <summary>
		/// this method returns the column value for the passed column
		/// the value will be decrypted from the method
		/// </summary>
		/// <param name="sColumn"></param>
		/// <param name="iUserID"></param>
		/// <returns></returns>
		private static AccessStatusEnum GetColumnValueForUser(string sColumn, int iUserID)
		{
			// NotSet stays the answer unless a row yields a non-empty decrypted integer.
			AccessStatusEnum access = AccessStatusEnum.NotSet;
			StringBuilder ss = new StringBuilder();

			// The column name is formatted into the SQL text, not bound as a parameter. The only
			// callers pass the fixed names "registrar" and "prescriber".
			ss.AppendFormat(" SELECT {0} ", sColumn);
			ss.Append(" FROM user_epcs ");
			ss.Append(" WHERE user_id = @pUserID ");

			List<SmartParam> lParms = new List<SmartParam>();
			lParms.Add(new SmartParam("@pUserID", iUserID));

			DataSet dsEPCSAccess = new DataSet();

			using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
			{
				var sdtEPCSToken = new SmartDataTable(ss.ToString(), client, lParms.ToArray());
				dsEPCSAccess = sdtEPCSToken.DataTable.DataSet;
			}

			if (dsEPCSAccess.Tables[0].Rows.Count > 0)
			{
				foreach (DataRow dr in dsEPCSAccess.Tables[0].Rows)
				{
					// A DB null converts to an empty string here. That empty string then fails
					// decryption and is read as NotSet.
					string encryptedValue = dr[sColumn].ToString();
					string decryptedValue = DecryptValue(encryptedValue, iUserID);

					try
					{
						if(!decryptedValue.Equals(string.Empty))
						{
							int iVal = Convert.ToInt32(decryptedValue);
							// Enum.ToObject does not check range, so a stored integer outside 0–2
							// becomes an undefined AccessStatusEnum value rather than an error.
							access = (AccessStatusEnum)Enum.ToObject(typeof(AccessStatusEnum), iVal);
						}
						// Only the first row is used, whether or not it held a value.
						break;
					}
					catch //any errors, no need to look at additional rows
					{
						break;
					}
				}
			}

			return access;
		}
		#endregion private support methods
		#region private string encryption methods

		private static string AddAESSalt(string sClearText, int iUserID)
		{
			// The format is seconds-tag-user-value. For example, at 07 seconds past the minute,
			// user 42 and value "1", the result is "07-AES128--42-1". The two-digit seconds prefix
			// varies the ciphertext between calls.
			string ssFormat = "{0:ss}-{1}-{2}-{3}";
			string s = string.Format(ssFormat, DateTime.Now, AES128, iUserID, sClearText);

			return s;
		}
		private static string RemoveAESSalt(string sWithSalt, int iUserID)
		{
			string val;
			// The user id inside the decrypted text must match the requesting user. A value stored
			// under another user id is read as empty, which means NotSet.
			string sIDSig = string.Format("-{0}-{1}-", AES128, iUserID);
			if (sWithSalt.Contains(sIDSig))
			{
				// "XX" only reserves the two characters of the seconds field so that the prefix
				// length is correct. For user 42 the prefix "XX-AES128--42-" is 14 characters
				// long, and "07-AES128--42-1" yields "1".
				string sSaltPrefix = string.Format("XX-{0}-{1}-", AES128, iUserID);
				val = sWithSalt.Substring(sSaltPrefix.Length);
			}
			else
			{
				val = string.Empty;
			}

			return val;
		}

		private static string DecryptValue(string sEncryptedValue, int iUserID)
		{
            string sNGUserKey = NGEncrypt.sNG_USER_KEY;
			string sDec;

			try
			{
                // Any decryption failure, including an empty or null stored value, yields an empty
                // string instead of an exception.
                sDec = NGEncrypt.DecryptAES(sEncryptedValue, sNGUserKey);
				sDec = RemoveAESSalt(sDec, iUserID);
			}
			catch
			{
				//bad decrypt, may be encrypted with key?
				sDec = string.Empty;
			}

			return sDec;
		}

		private static string GetEncryptedValue(string sPlainText, int iUserID)
		{
			// Null or empty plain text is stored as an empty string, which later reads back as
			// NotSet.
			if (sPlainText == null || sPlainText.Length <= 0)
			{
				return "";
			}
			string sEncryptedString = string.Empty;

			sEncryptedString = NGEncrypt.EncryptAES(AddAESSalt(sPlainText, iUserID), NGEncrypt.sNG_USER_KEY);

			return sEncryptedString;
		}

		#endregion private string encryption methods
	}
	
	/// <summary>
	/// This class lets us pass back a message back 
	/// to the app so the user can be informed of issues that arise during ePscs transactions
	/// </summary>
	public class ePCSResult
	{
		// Result Code set
		public ePCSResultCodesEnum ResultCode;
		// public error message
		public string ErrorMessage;
		// Exception
		public System.Exception Exception;

		/// <summary>
		/// A result created this way means SUCCESS with an empty message.
		/// </summary>
		public ePCSResult()
			: this(null, ePCSResultCodesEnum.SUCCESS)
		{
		}

		public ePCSResult(System.Exception ex, ePCSResultCodesEnum eCode)
		{
			// A null exception always forces SUCCESS, whatever code is passed in. A failure code
			// therefore needs a non-null exception to be kept.
			if (ex == null)
			{
				ResultCode = ePCSResultCodesEnum.SUCCESS;
				Exception = null;
				ErrorMessage = string.Empty;
			}
			else
			{
				ResultCode = eCode;
				Exception = ex;
				// ErrorMessage is the outer exception's message only. It is what the failure
				// audits record.
				ErrorMessage = ex.Message;
			}
		}
	}//ePCSResult

    /// <summary>
    /// helper class for managing ePCS Audit messages
    /// </summary>
    public class ePCSAudit
    {
        private const string APP_NAME = "GalraNo.DataAccess.ePCSAudit";

        #region public enums

        /// <summary>
        /// The members are passed directly as the audit_type parameter, so their order and values
        /// are part of what is stored. New members should be appended, not inserted in the middle.
        /// </summary>
        public enum AuditTypeEnum
        {
            NoError,
            ProviderDoesNotHaveEPCSAccess,
            ProviderDidNotPrescribeTheMedication,
            UserDidNotSpecifyPasswordOrPIN,
            AuthenticationError_FirstFactor,
            AuthenticationError_SecondFactor,
            AuthenticationError_General,
            UserCancelledEPCSAfterAuthFailure,
            RegistrarLogicalAccessControlChange,
            PrescriberLogicalAccessControlChange,
            NewERxMessageCreated,
            RefillERxMessageCreated,
            UserIsNotLinkedToProviderAsSelf,
            UserCreatedSigningCertificate,
            UserDeletedSigningCertificate,
            ErxMessageFailedInTransmission,
            ProviderInvalidDeaNumber,
            GeneralProviderError,
            DenyRefillERxMessageCreated,
            // The names part 201's EPCS screens log under; no source numbers them: appended, uniqueness only.
            INFORMATION,
            WARNING,
            GALRANO_LOGIN_FAILURE,
            TOKEN_AUTH_FAILURE,
            GENERAL_AUTH_FAILURE,
            AUTH_CANCELLED,
            EPCS_PROVIDER_NOT_CORRECT,
            PROV_NOT_ACTIVE,
            EPCS_PROVIDER_DEA_INVALID,
            NO_RX_EPCS_SERVLEVEL,
            EPCS_NOT_SETUP,
            eRxErrorMessage
        }

        #endregion public enums

        #region public methods

        /// <summary>
        /// Creates an erx error log for EPCS functions
        /// </summary>
        /// <param name="audit_type"></param>
        /// <param name="sDescription"></param>
        /// <param name="sProviderID"></param>
        /// <param name="sPatientID"></param>
        /// <param name="sEnterpriseID"></param>
        /// <param name="sPracticeID"></param>
        /// <param name="sPatientMedID"></param>
        /// <param name="sUserID"></param>
        /// <param name="isControlledSubstance"></param>
        public static void CreateAccessErrorLog(AuditTypeEnum audit_type, string sDescription, string sProviderID, string sPatientID, string sEnterpriseID, string sPracticeID, Guid sPatientMedID, string sUserID, bool isControlledSubstance)
        {
            try
            {
                // Access errors carry no issuance date, message id or success flag, so the record
                // is stored as unsuccessful.
                CreatePrescriptionAuditRecord(audit_type, sDescription, sProviderID, sPatientID, sEnterpriseID, sPracticeID, sPatientMedID, sUserID, null, null, null, isControlledSubstance);
            }
            catch (Exception ex)
            {
                // The inner exception is kept but its message is not copied into the outer one.
                throw new Exception(string.Format("App failed to store audit log for ePCS access error."), ex);
            }
        }

        /// <summary>
        /// Creates an erx log for EPCS functions
        /// </summary>
        /// <param name="audit_type"></param>
        /// <param name="sDescription"></param>
        /// <param name="sProviderID"></param>
        /// <param name="sPatientID"></param>
        /// <param name="sEnterpriseID"></param>
        /// <param name="sPracticeID"></param>
        /// <param name="sPatientMedID"></param>
        /// <param name="sUserID"></param>
        /// <param name="dtDateOfIssuance"></param>
        /// <param name="sERxMessageID"></param>
        /// <param name="bEventSuccessful"></param>
        public static void CreateERxMessageLog(AuditTypeEnum audit_type, string sDescription, string sProviderID, string sPatientID, string sEnterpriseID, string sPracticeID, Guid sPatientMedID, string sUserID, System.DateTime dtDateOfIssuance, string sERxMessageID, bool bEventSuccessful)
        {
            try
            {
                // Prescription message logs are always marked as controlled-substance records, so
                // they take their timestamp from the VIP server time.
                CreatePrescriptionAuditRecord(audit_type, sDescription, sProviderID, sPatientID, sEnterpriseID, sPracticeID, sPatientMedID, sUserID, dtDateOfIssuance, sERxMessageID, bEventSuccessful, true);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("App failed to store audit log for ePCS prescription message. {0}", ex.Message), ex);
            }
        }
        /// <summary>
        /// records ePCS logical access control changes
        /// </summary>
        /// <param name="audit_type">the type logical access change</param>
        /// <param name="sDescription">human readable description</param>
        /// <param name="iTargetUserID">user that logical access change effects</param>
        /// <param name="iLoggedInUserID">logged in user initiating the change</param>
        /// <param name="iRegistrar_1_ID">if registrar change, registrar 1 id, if prescriber change, registrar creating change</param>
        /// <param name="iRegistrar_2_ID">if prescriber change, registrar 2 id, null for registrar changes</param>
        /// <param name="bSuccessful">true if change successful, false otherwise</param>
        public static void CreateLogicalAccessChangeLog(AuditTypeEnum audit_type, string sDescription, int iTargetUserID, 
            int iLoggedInUserID, int iRegistrar_1_ID, int? iRegistrar_2_ID, bool bSuccessful)
        {
            DatabaseClient client = null;
            try
            {
                client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

                List<SmartParam> parms = new List<SmartParam>();
                StringBuilder sql = new StringBuilder();

                #region write non-erx logical access audit records
                sql.Length = 0;
                // Both a local timestamp and the VIP server time are stored for each change.
                sql.Append(" INSERT INTO epcs_audit_logical_access (audit_id, user_id, audit_type, successful, description, registrar1_id, registrar2_id, created_by, create_timestamp, symantec_time) ");
                sql.Append(" VALUES                                (@paudit_id, @puser_id, @paudit_type, @psuccessful, @pdescription, @pregistrar1_id, @pregistrar2_id, @pcreated_by, @pcreate_timestamp, @pi_symantec_time) ");

                parms.Add(new SmartParam("@paudit_id", Guid.NewGuid()));
                parms.Add(new SmartParam("@puser_id", iTargetUserID));
                parms.Add(new SmartParam("@paudit_type", audit_type));
                parms.Add(new SmartParam("@psuccessful", bSuccessful ? 1 : 0));
                // The description is truncated to 1000 characters. A null description throws here
                // and is rewrapped below.
                parms.Add(new SmartParam("@pdescription", sDescription.Substring(0, Math.Min(1000, sDescription.Length))));
                parms.Add(new SmartParam("@pregistrar1_id", iRegistrar_1_ID));

                if (iRegistrar_2_ID != null)
                {
                    parms.Add(new SmartParam("@pregistrar2_id", (int)iRegistrar_2_ID));
                }
                else
                {
                    // A registrar change stores a typed database null for the second registrar.
                    parms.Add(new SmartParam("@pregistrar2_id", null, DBCommand.DbDataTypes.INTEGER, ParameterDirection.Input));
                }

                parms.Add(new SmartParam("@pcreated_by", iLoggedInUserID));
                parms.Add(new SmartParam("@pcreate_timestamp", DateTime.Now));
                // This makes a remote time call for every audit row. If it fails, no row is
                // written and the caller receives an exception.
                DateTime dtVipTime = GalraNo.Shared.Authentication.VIPCredentialAuthenticator.GetVIPServerTime();
                parms.Add(new SmartParam("@pi_symantec_time", dtVipTime));

                client.ExecuteNonQuery(sql.ToString(), parms.ToArray());
                #endregion write non-erx logical access audit records
            }
            catch (Exception ex)
            {
                // Unlike the status setters, audit failures are thrown to the caller, not
                // returned.
                throw new Exception(string.Format("App failed to store audit log for ePCS logical access change."), ex);
            }
            finally
            {
                if (client != null)
                    client.Dispose();
            }
        }

        /// <summary>
        /// Records creation and deletion of a signing certificate. The description is capped at
        /// 1000 characters like the logical access log, and failures are thrown.
        /// </summary>
        public static void CreateCertificateChangeLog(AuditTypeEnum audit_type, string sDescription, int iCertUserID,
            int iAppUserID, bool bSuccessful)
        {
            DatabaseClient client = null;
            try
            {
                client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

                List<SmartParam> parms = new List<SmartParam>();
                StringBuilder sql = new StringBuilder();

                #region write non-erx certificate audit records
                sql.Length = 0;
                sql.Append(" INSERT INTO epcs_audit_certificates (audit_id, user_id, audit_type, successful, description, created_by, create_timestamp) ");
                sql.Append(" VALUES                                (@paudit_id, @puser_id, @paudit_type, @psuccessful, @pdescription, @pcreated_by, @pcreate_timestamp) ");

                parms.Add(new SmartParam("@paudit_id", Guid.NewGuid()));
                parms.Add(new SmartParam("@puser_id", iCertUserID));
                parms.Add(new SmartParam("@paudit_type", audit_type));
                parms.Add(new SmartParam("@psuccessful", bSuccessful ? 1 : 0));
                parms.Add(new SmartParam("@pdescription", sDescription.Substring(0, Math.Min(1000, sDescription.Length))));

                parms.Add(new SmartParam("@pcreated_by", iAppUserID));
                parms.Add(new SmartParam("@pcreate_timestamp", DateTime.Now));

                client.ExecuteNonQuery(sql.ToString(), parms.ToArray());
                #endregion write non-erx certificate audit records
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("App failed to store audit log for ePCS certificate change."), ex);
            }
            finally
            {
                if (client != null)
                    client.Dispose();
            }
        }

        /// <summary>
        /// stores a copy of an ePCS eRx message in the message history table
        /// </summary>
        /// <param name="sEnrollmentType">enrollment type -- managepharmacy or managepractitioner</param>
        /// <param name="sRequestMessage">request message we sent</param>
        /// <param name="sMessageID">the MessageID of the request</param>
        /// <param name="sUserID">the user on behalf of whom we are making the request</param>
        /// <param name="sPharmacyID">Pharmacy ID of the pharmacy we were calling</param>
        /// <param name="sProviderID">The provider to whom we are trying to enroll/manage</param>
        /// <param name="sPersonID"></param>
        /// <param name="sMedicationID">Some medication ID that the user selected from the CDSList</param>
        /// <param name="sEnterpriseID"></param>
        /// <param name="sPracticeID"></param>
        /// <param name="sReqType"></param>
        /// <param name="iExternalID"></param>
        public static void StoreCopyOfEPCSMessage(string sEnrollmentType, string sRequestMessage, string sMessageID, string sUserID,
            string sPharmacyID, string sProviderID, string sPersonID, string sMedicationID, string sEnterpriseID, string sPracticeID, string sReqType, int iExternalID)
        {
            DatabaseClient client = null;
            try
            {
                client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
                List<SmartParam> parms = new List<SmartParam>();
                StringBuilder sql = new StringBuilder();

                #region write non-erx logical access audit records
                sql.Length = 0;

                sql.Append(" INSERT INTO epcs_erx_message_history (enterprise_id, practice_id, message_id, erx_type, request_type, request_message, pharmacy_id, provider_id, person_id, medication_id, created_by, pharmacy_interface_id) ");
                sql.Append(" VALUES                              (@penterprise_id, @ppractice_id, @pmessage_id, @perx_type, @prequest_type, @prequest_message, @ppharmacy_id, @pprovider_id, @pperson_id, @pmedication_id, @pcreated_by, @ppharmacy_interface_id) ");

                parms.Add(new SmartParam("@penterprise_id", sEnterpriseID));
                parms.Add(new SmartParam("@ppractice_id", sPracticeID));
                parms.Add(new SmartParam("@pmessage_id", sMessageID));
                // The enrollment type is stored upper-cased. A null value throws here and is
                // rewrapped below.
                parms.Add(new SmartParam("@perx_type", sEnrollmentType.ToUpper()));
                parms.Add(new SmartParam("@prequest_type", sReqType));
                parms.Add(new SmartParam("@prequest_message", sRequestMessage));
                parms.Add(new SmartParam("@pcreated_by", sUserID));
                parms.Add(new SmartParam("@ppharmacy_id", sPharmacyID));
                parms.Add(new SmartParam("@pprovider_id", sProviderID));
                parms.Add(new SmartParam("@pperson_id", sPersonID));
                parms.Add(new SmartParam("@pmedication_id", sMedicationID));
                parms.Add(new SmartParam("@ppharmacy_interface_id", iExternalID));

                client.ExecuteNonQuery(sql.ToString(), parms.ToArray());
                #endregion write non-erx logical access audit records
            }
            catch (Exception ex)
            {
                // The same wrapper message as the logical access log is reused here, so the inner
                // exception identifies the table that was involved.
                throw new Exception(string.Format("App failed to store audit log for ePCS logical access change."), ex);
            }
            finally
            {
                if (client != null)
                    client.Dispose();
            }
        }

        #endregion public methods

        #region private support methods

        private static void CreatePrescriptionAuditRecord(AuditTypeEnum audit_type, string sDescription,
            string sProviderID, string sPatientID, string sEnterpriseID, string sPracticeID, Guid sPatientMedID,
            string sUserID, DateTime? dtDateOfIssuance, string sERxMessageID, bool? bEventSuccessful, bool isContolledSubstance)
        {
            using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                // The client was just constructed, so this check never returns early.
                if (client == null)
                    return;
                List<SmartParam> parms = new List<SmartParam>();

                parms.Add(new SmartParam("pi_audit_id", Guid.NewGuid()));
                parms.Add(new SmartParam("pi_provider_id", sProviderID));
                parms.Add(new SmartParam("pi_user_id", sUserID));
                parms.Add(new SmartParam("pi_audit_type", audit_type));
                parms.Add(new SmartParam("pi_description", sDescription));
                parms.Add(new SmartParam("pi_patient_id", sPatientID));
                parms.Add(new SmartParam("pi_enterprise_id", sEnterpriseID));
                parms.Add(new SmartParam("pi_practice_id", sPracticeID));
                parms.Add(new SmartParam("pi_patient_med_id", sPatientMedID));
                if (dtDateOfIssuance != null)
                {
                    parms.Add(new SmartParam("pi_date_of_issuance", dtDateOfIssuance));
                }
                else
                {
                    parms.Add(new SmartParam("pi_date_of_issuance", null, DBCommand.DbDataTypes.DATETIME, ParameterDirection.Input));
                }

                //set the erx_message_id if the param exists
                if (!string.IsNullOrEmpty(sERxMessageID))
                {
                    parms.Add(new SmartParam("pi_erx_message_id", sERxMessageID));
                }
                else
                {
                    // A null or empty message id is sent as a typed database null rather than an
                    // empty string.
                    parms.Add(new SmartParam("pi_erx_message_id", null, DBCommand.DbDataTypes.STRING, ParameterDirection.Input));
                }
                // Both a null and a false success flag are stored as 0.
                if (bEventSuccessful != null && (bool)bEventSuccessful == true)
                {
                    parms.Add(new SmartParam("pi_success", 1));
                }
                else
                {
                    parms.Add(new SmartParam("pi_success", 0));
                }

                // Only controlled-substance records pay for the remote time call. Other records
                // use local time in this column.
                DateTime dtVipTime = DateTime.Now;
                if (isContolledSubstance)
                {
                    dtVipTime = GalraNo.Shared.Authentication.VIPCredentialAuthenticator.GetVIPServerTime();
                }
                parms.Add(new SmartParam("pi_symantec_time", dtVipTime));

                client.ExecuteStoredProcedure("ng_epcs_add_prescrption_audit", parms.ToArray());
            }
        }
        #endregion
    }
}
