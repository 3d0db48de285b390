/*
 * Stores, deletes and lists the credential IDs assigned to users in the user_credential table.
 * Before storage, each ID is upper-cased, prefixed with a marker and the user ID, and
 * AES-encrypted under a fixed key. Reads reverse those steps, discarding any value that fails to
 * decrypt or lacks the marker. AddCredentialToUser first tries an update, then checks that no
 * other user holds the credential, then inserts. Every public method opens its own DatabaseClient
 * from InstanceMgr.ProcessInstance and disposes of it before returning.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using GalraNo.Core;
using GalraNo.Core.Cryptography;
using GalraNo.Data;

namespace GalraNo.Shared.Authentication
{
    public class DatabaseHelper
    {
		/// <summary>
		/// Marker prefix that RemoveAESSalt looks for to recognize a value written by AddAESSalt.
		/// </summary>
		private const string _sAES128 = "AES128-";
		

		/// <summary>
		/// For user 42 and "ABC", the format gives "AES128--42-ABC"; the doubled dash comes from
		/// the marker's own trailing dash.
		/// </summary>
		private static string AddAESSalt(string sClearText, int iUserID)
		{
			string ret = string.Format("{0}-{1}-{2}", DatabaseHelper._sAES128, iUserID, sClearText);
			return ret;

		}
		/// <summary>
		/// Strips the prefix by length only: for user 42 it removes the 11 characters of
		/// "AES128--42-" from "AES128--42-ABC", leaving "ABC". Text without the marker yields an
		/// empty string.
		/// </summary>
		private static string RemoveAESSalt(string sWithSalt, int iUserID)
		{
			if (sWithSalt.StartsWith(DatabaseHelper._sAES128))
			{
				string sLookingFor = string.Format("{0}-{1}-", DatabaseHelper._sAES128, iUserID);
				return sWithSalt.Substring(sLookingFor.Length);
			}
			else
			{
				return string.Empty;
			}
		}

		private static string DecryptValue(string sEncryptedValue, int iUserID)
		{
			string sCompanyKey= NGEncrypt.sNG_USER_KEY;
			string ret;

			try
			{
				// Decryption comes first, then salt removal; any exception from either step falls
				// to the catch below.
				ret = NGEncrypt.DecryptAES(sEncryptedValue, sCompanyKey);
				ret = DatabaseHelper.RemoveAESSalt(ret, iUserID);
			}
			catch
			{
				// An empty result signals failure to callers, which skip such values rather than
				// raise an error.
				ret = "";
			}

			return ret;
		}


		private static string GetEncryptedValue(string sPlainText, int iUserID)
		{
			// Null or empty input is returned as an empty string without being encrypted.
			if (sPlainText == null || (sPlainText.Length <= 0))
			{
				return "";
			}

			string ret = string.Empty;
			
			ret = NGEncrypt.EncryptAES(DatabaseHelper.AddAESSalt(sPlainText, iUserID), NGEncrypt.sNG_USER_KEY);

			return ret;
		}

		/// <summary>
		/// True when a user other than iUserID already holds this credential. The match is on
		/// token_sn, the plain upper-cased ID, not the encrypted column.
		/// </summary>
		private static bool IsCredentialAlreadyUsed(DatabaseClient dbClient, int iUserID, string sCredentialID, CredentialTypeEnum credType)
		{
			StringBuilder SB = new StringBuilder();

			SB.Append(" SELECT DISTINCT user_id "); 
			SB.Append(" FROM user_credential "); 
			SB.Append(" WHERE user_id <> @pUserID "); 
			SB.Append(" AND token_sn = @pCredentialID "); 
			SB.Append(" AND credential_type = @pCredentialType "); 

			List<SmartParam> lParams = new List<SmartParam>();
			
			lParams.Add(new SmartParam("@pUserID", iUserID));
			lParams.Add(new SmartParam("@pCredentialID", sCredentialID));
			lParams.Add(new SmartParam("@pCredentialType", (int)credType));

			DataSet ds = new System.Data.DataSet();

			SmartDataTable sdb = new SmartDataTable(SB.ToString(), dbClient, lParams.ToArray());
			ds = sdb.DataTable.DataSet;

			if (ds.Tables[0].Rows.Count > 0)
			{
				return true;
			}
			else
			{
				return false;
			}
		}

        
		/// <summary>
		/// A null sCredentialID throws on ToUpper before the try, so that error is not wrapped like
		/// the others.
		/// </summary>
		public static void AddCredentialToUser(int iUserID
			, string sCredentialID
			, CredentialTypeEnum credType 
			, int iAppUserID)
		{
			// UPPER the credential
			sCredentialID = sCredentialID.ToUpper();

			DatabaseClient dbClient = null;

			try
			{
				// The user ID is mixed into the plaintext before encryption, so the same
				// credential is salted differently for each user.
				string sEncryptedProfileID = DatabaseHelper.GetEncryptedValue(sCredentialID, iUserID);

				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);

				List<SmartParam> lParams = new List<SmartParam>();

				// Update first
				string sSQLStmt = "UPDATE user_credential SET modify_timestamp=@pNow, modified_by = @pModifiedBy WHERE user_id=@pUserID AND credential_id=@pCredentialID AND credential_type=@pCredentialType "; 
				
				// This update changes only the modify timestamp and modifier; its affected-row
				// count is what decides whether an insert is needed.
				lParams.Add(new SmartParam("@pUserID", iUserID));
				lParams.Add(new SmartParam("@pCredentialID", sEncryptedProfileID));
				lParams.Add(new SmartParam("@pCredentialType", (int)credType));
				lParams.Add(new SmartParam("@pNow", DateTime.Now));
				lParams.Add(new SmartParam("@pModifiedBy", iAppUserID));
				
				// No updates, insert
				if (dbClient.ExecuteNonQuery(sSQLStmt, lParams.ToArray()) < 1)
				{
					// See if this is an issue where they have already assigned this
					bool bDupe = IsCredentialAlreadyUsed(dbClient, iUserID, sCredentialID, credType);
					// Refusing here stops one credential from being mapped to two users; the
					// AuthenticationException passes through the catch below unwrapped.
					if (bDupe)
					{
						throw new AuthenticationException("The credential is assigned to another user.  You cannot assign it to this user.");
					}

					// Insert it
					sSQLStmt = " INSERT INTO user_credential (user_id,credential_id, token_sn,credential_type, create_timestamp, modify_timestamp, created_by, modified_by) " +
						" VALUES (@pUserID, @pCredentialID, @pToken_SN, @pCredentialType, @pCreate, @pModify, @pcreated_by, @pmodified_by) ";

					// A fresh parameter list is built because the insert uses a different set of
					// parameter names.
					lParams = new List<SmartParam>();

					lParams.Add(new SmartParam("@pUserID", iUserID));
					lParams.Add(new SmartParam("@pCredentialID", sEncryptedProfileID));
					// token_sn keeps the plain upper-cased ID, which is what
					// IsCredentialAlreadyUsed searches.
					lParams.Add(new SmartParam("@pToken_SN", sCredentialID));
					lParams.Add(new SmartParam("@pCredentialType", (int)credType));
					DateTime dtNow = DateTime.Now;
					lParams.Add(new SmartParam("@pCreate", dtNow));
					lParams.Add(new SmartParam("@pModify", dtNow));
					lParams.Add(new SmartParam("@pcreated_by", iAppUserID));
					lParams.Add(new SmartParam("@pmodified_by", iAppUserID));

					dbClient.ExecuteNonQuery(sSQLStmt, lParams.ToArray() );
				}
			}
			catch(AuthenticationException ex)
			{
				throw ex;
			}
			catch (Exception ex)
			{
				// Any other failure, including from encryption or the connection, is wrapped with
				// the user ID and kept as the inner exception.
				throw new Exception(string.Format("Failed to create user/credential mapping value for user: {0}.", iUserID),ex);
			}
			finally
			{
				if (dbClient != null)
				{
					dbClient.Dispose();
				}
			}
		}

 
        
		public static void DeleteCredentialFromUser(int iUserID, string sCredentialID, CredentialTypeEnum credType)
		{
			// UPPER the credential
			sCredentialID = sCredentialID.ToUpper();

			DatabaseClient dbClient = null;

			try
			{

				List<SmartParam> lParams = new List<SmartParam>();

				// The ID is encrypted the same way as on insert, so the DELETE can match the
				// stored credential_id column.
				string sEncryptedProfileID = DatabaseHelper.GetEncryptedValue(sCredentialID, iUserID);

				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);

				StringBuilder SB = new StringBuilder();

				SB.Append(" DELETE FROM user_credential "); 
				SB.Append(" WHERE user_id = @pUserID "); 
				SB.Append(" AND credential_id = @pCredentialID "); 
				SB.Append(" AND credential_type = @pCredentialType "); 
			
				lParams = new List<SmartParam>();

				lParams.Add(new SmartParam("@pUserID", iUserID));
				lParams.Add(new SmartParam("@pCredentialID", sEncryptedProfileID));
				lParams.Add(new SmartParam("@pCredentialType", (int)credType));

				dbClient.ExecuteNonQuery(SB.ToString(), lParams.ToArray());
			}
			catch (Exception ex)
			{
				throw new Exception(string.Format("Failed to delete user/credential mapping value for user:{0}.", iUserID),ex);
			}
			finally
			{
				if (dbClient != null)
				{
					dbClient.Dispose();
				}
			}
		}

		/// <summary>
		/// Returns the decrypted credential IDs of the given type for a user, or an empty list if
		/// none are found.
		/// </summary>
		public static List<string> GetCredentialIDsForUser(int iUserID, CredentialTypeEnum credType)
		{
			StringBuilder SB = new StringBuilder();

			SB.Append(" SELECT credential_id"); 
			SB.Append(" FROM user_credential "); 
			SB.Append(" WHERE user_id = @pUserID "); 
			SB.Append(" AND credential_type = @pCredentialType "); 

			List<SmartParam> lParams = new List<SmartParam>();
			
			lParams.Add(new SmartParam("@pUserID", iUserID));
			lParams.Add(new SmartParam("@pCredentialType", (int)credType));

			DataSet ds = new System.Data.DataSet();
			   
			using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				SmartDataTable sdb = new SmartDataTable(SB.ToString(), dbClient, lParams.ToArray());
				ds = sdb.DataTable.DataSet;
			}

			List<string> lsRoles = new List<string>();

			if (ds.Tables[0].Rows.Count > 0)
			{
				foreach (DataRow row in ds.Tables[0].Rows)
				{
					// Decryption uses the same user ID that salted the value; rows that decrypt to
					// an empty string are left out.
					string sCredID = DecryptValue(row["credential_id"].ToString(), iUserID);
					if (sCredID != string.Empty)
					{
						lsRoles.Add(sCredID);
					}
				}
			}

			return lsRoles;
		}
    }
}
