/*
 * Stores, loads and deletes PFX signing certificates in epcs_signing_certificate, keyed by user,
 * enterprise and practice, with practice-wide certificates kept under user id -1. On write, the
 * certificate is exported as PFX with its password and base-64 encoded. It is then given a salt
 * prefix and encrypted with AES under NGEncrypt.sNG_USER_KEY, and the password is stored the same
 * way. Reading reverses these steps and imports the PFX with the decrypted password. Writes and
 * deletes record an audit entry through ePCSAudit on success and on failure, while
 * IsCertificateValidForSigning and ShowCert inspect a certificate's chain.
 */
using System;
using System.Security.Cryptography.X509Certificates;
using System.Data;
using System.Text;
using GalraNo.Core.Cryptography;
using GalraNo.Data;
using GalraNo.Core;
using System.Collections.Generic;

namespace GalraNo.DataAccess
{
  public class ePCSCertificate
  {
    private static readonly string APP_NAME = @"GalraNo.DataAccess.ePCSCertificate";

    /// <summary>
    /// Marker placed in the salted plaintext. RemoveAESSalt accepts a decrypted value only if it
    /// finds this marker followed by the expected user id.
    /// </summary>
    private const string _sAES128 = "AES128-";

    public static X509Certificate2 GetCertificateForUser(int iUserID, string sEnterpriseID, string sPracticeID)
    {
      return ReadCertificateFromDB(iUserID, sEnterpriseID, sPracticeID);
    }

    public static X509Certificate2 GetCertificateForPractice(string sEnterpriseID, string sPracticeID)
    {
      // Practice-level certificates use user id -1 in place of a real user, for reads, writes and
      // deletes alike.
      return GetCertificateForUser(-1, sEnterpriseID, sPracticeID);
    }

    public static void DeleteCertificateForUser(int iUserID, string sEnterpriseID, string sPracticeID, int iAdminUserID)
    {
      DeleteCertificateFromDB(iUserID, sEnterpriseID, sPracticeID, iAdminUserID);
    }

    public static void DeleteCertificateForPractice(string sEnterpriseID, string sPracticeID, int iAdminUserID)
    {
      DeleteCertificateFromDB(-1, sEnterpriseID, sPracticeID, iAdminUserID);
    }

    /// <summary>
    /// Returns true once the certificate is stored, or throws. sPassword protects the exported PFX
    /// and is also stored, encrypted, next to it.
    /// </summary>
    public static bool SetCertificateForUser(int iUserID, string sEnterpriseID, string sPracticeID, X509Certificate2 cert, string sPassword, int iAdminUserID)
    {
      return WriteCertificateToDB(iUserID, sEnterpriseID, sPracticeID, cert, sPassword, iAdminUserID);
    }

    /// <summary>
    /// Loads the certificate from a file with an exportable, persisted key, so that
    /// WriteCertificateToDB can export it again as PFX. The file password becomes the stored
    /// password.
    /// </summary>
    public static bool SetCertificateForUser(int iUserID, string sEnterpriseID, string sPracticeID, string sCertFileName, string sCertPassword, int iAdminUserID)
    {
      X509Certificate2 cert = new X509Certificate2(sCertFileName, sCertPassword,
                                 X509KeyStorageFlags.Exportable | X509KeyStorageFlags.PersistKeySet);
      
      return SetCertificateForUser(iUserID, sEnterpriseID, sPracticeID, cert, sCertPassword, iAdminUserID);
    }

    public static bool SetCertificateForPractice(string sEnterpriseID, string sPracticeID, X509Certificate2 cert, string sPassword, int iAdminUserID)
    {
      return SetCertificateForUser(-1, sEnterpriseID, sPracticeID, cert, sPassword, iAdminUserID);
    }

    public static bool SetCertificateForPractice(string sEnterpriseID, string sPracticeID, string sCertFileName, string sCertPwd, int iAdminUserID)
    {
      return SetCertificateForUser(-1, sEnterpriseID, sPracticeID, sCertFileName, sCertPwd, iAdminUserID);
    }

    /// <summary>
    /// Check whether the certificate is valid for signing by verifying that 
    /// the signing certificate is trusted by testing the chain
    /// </summary>
    /// <param name="cert"></param>
    /// <returns>Returns X509ChainStatusFlags.NoError if the signing certificate is valid and trusted or X509ChainStatusFlags for failure</returns>
    public static X509ChainStatusFlags IsCertificateValidForSigning(X509Certificate2 cert)
    {
      // Stays NoError unless a failing element reports one of the status flags in the switch
      // below. The first such flag found is returned.
      X509ChainStatusFlags flags = X509ChainStatusFlags.NoError;
      X509Chain chain = new X509Chain();

      chain.Build(cert);

      //Sets the flags and time for optional verification of the chain
      //RevocationMode - Specifies whether revocation check is performed 
      //                 online or against a local certificate store 
      //                 that has been downloaded earlier.
      //
      //Verification time specifies the time to use when validating 
      //  certificates (using the X509ChainPolicy.VerificationTime property)
      //
      //Specifies how much time is allowed to 
      //  retrieve the revocation status for online checking
      chain.ChainPolicy.RevocationMode = X509RevocationMode.Online;
      chain.ChainPolicy.RevocationFlag = X509RevocationFlag.EntireChain;
      chain.ChainPolicy.UrlRetrievalTimeout = new TimeSpan(1000);
      chain.ChainPolicy.VerificationTime = DateTime.Now;

      bool b = true;
      // Each element's certificate is checked with Verify. Detailed statuses are read only for a
      // failing element while flags is still NoError and the chain reports at least one status.
      foreach (X509ChainElement element in chain.ChainElements)
      {
        b = element.Certificate.Verify();
        if ((b == false) && (flags == X509ChainStatusFlags.NoError) &&
            (chain.ChainStatus.Length > 0))
        {
          for (int i = 0; i < element.ChainElementStatus.Length; i++)
          {
            // Only the listed statuses count as failures. Any other status leaves flags at NoError
            // and the scan moves on to the element's next status, so a chain whose failures are
            // all of other kinds returns NoError.
            switch (element.ChainElementStatus[i].Status)
            {
              case X509ChainStatusFlags.NotTimeValid:
              case X509ChainStatusFlags.Revoked:
              case X509ChainStatusFlags.NotSignatureValid:
              case X509ChainStatusFlags.UntrustedRoot:
              case X509ChainStatusFlags.PartialChain:
              case X509ChainStatusFlags.CtlNotTimeValid:
              case X509ChainStatusFlags.CtlNotSignatureValid:

                flags = element.ChainElementStatus[i].Status;

                break;
              default:

                flags = X509ChainStatusFlags.NoError;

                break;
            }
            // Stops at the first counted failure. Because flags is then no longer NoError, later
            // elements are still verified but their statuses are not read.
            if (flags != X509ChainStatusFlags.NoError)
              break;
          }
        }
      }

      return flags;
    }

    /// <summary>
    /// Opens the standard certificate dialog, then builds the chain and writes its policy and
    /// elements to the console. When the chain has more than one status, it also writes each
    /// element's statuses. Nothing happens for a null certificate, and errors are rethrown wrapped.
    /// </summary>
    public static void ShowCert(X509Certificate2 certificate)
    {
      try
      {
        if (certificate != null)
        {
          X509Certificate2UI.DisplayCertificate(certificate);

            // check the certificate chain
          X509Chain chain = new X509Chain();
          chain.Build(certificate);

          Console.WriteLine("Chain Information");
          chain.ChainPolicy.RevocationMode = X509RevocationMode.Online;
          Console.WriteLine("Chain revocation flag: {0}", chain.ChainPolicy.RevocationFlag);
          Console.WriteLine("Chain revocation mode: {0}", chain.ChainPolicy.RevocationMode);
          Console.WriteLine("Chain verification flag: {0}", chain.ChainPolicy.VerificationFlags);
          Console.WriteLine("Chain verification time: {0}", chain.ChainPolicy.VerificationTime);
          Console.WriteLine("Chain status length: {0}", chain.ChainStatus.Length);
          Console.WriteLine("Chain application policy count: {0}", chain.ChainPolicy.ApplicationPolicy.Count);
          Console.WriteLine("Chain certificate policy count: {0} {1}", chain.ChainPolicy.CertificatePolicy.Count, Environment.NewLine);

          // Output chain element information.
          Console.WriteLine("Chain Element Information");
          Console.WriteLine("Number of chain elements: {0}", chain.ChainElements.Count);
          Console.WriteLine("Chain elements synchronized? {0} {1}", chain.ChainElements.IsSynchronized, Environment.NewLine);

          foreach (X509ChainElement element in chain.ChainElements)
          {
            Console.WriteLine("Element issuer name: {0}", element.Certificate.Issuer);
            Console.WriteLine("Element certificate valid until: {0}", element.Certificate.NotAfter);
            Console.WriteLine("Element certificate is valid: {0}", element.Certificate.Verify());
            Console.WriteLine("Element error status length: {0}", element.ChainElementStatus.Length);
            Console.WriteLine("Element information: {0}", element.Information);
            Console.WriteLine("Number of element extensions: {0}{1}", element.Certificate.Extensions.Count, Environment.NewLine);

            if (chain.ChainStatus.Length > 1)
            {
              for (int i = 0; i < element.ChainElementStatus.Length; i++)
              {
                Console.WriteLine(element.ChainElementStatus[i].Status);
                Console.WriteLine(element.ChainElementStatus[i].StatusInformation);
              }
            }
          }
        }
      }
      catch (Exception ex)
      {
        throw new Exception("Error with ePCS certificate.", ex);
      }
    }

    /// <summary>
    /// Prefixes the plaintext with the current seconds, the marker and the user id. At 05 seconds,
    /// user 42 and "abc" this gives "05-AES128--42-abc"; the double dash appears because the marker
    /// itself ends in a dash.
    /// </summary>
    private static string AddAESSalt(string sClearText, int iUserID)
    {
      //Include date/time and AES marker used in encryption to overcome potential, well-known plaintext attack
      string sClearTxtWithSalt = string.Format("{0:ss}-{1}-{2}-{3}", DateTime.Now, _sAES128, iUserID, sClearText);

      return sClearTxtWithSalt;
    }

    /// <summary>
    /// Strips the prefix built by AddAESSalt by its length, with XX standing for the two-digit
    /// seconds. "XX-AES128--42-" is 14 characters, so "05-AES128--42-abc" yields "abc". A value
    /// salted for another user id, or one without the marker, yields an empty string.
    /// </summary>
    private static string RemoveAESSalt(string sWithSalt, int iUserID)
    {
      //Remove and return original
      if (sWithSalt.Contains(string.Format(@"-{0}-{1}-", _sAES128, iUserID)))
      {
        string sMatch = string.Format(@"XX-{0}-{1}-", _sAES128, iUserID);

        return sWithSalt.Substring(sMatch.Length);
      }
      else
      {
        return string.Empty;
      }
    }

    /// <summary>
    /// Null or empty input returns an empty string without being encrypted. Any other input is
    /// salted for this user and AES-encrypted with the shared user key.
    /// </summary>
    private static string GetEncryptedValue(string sPlainText, int iUserID)
    {
      if ((sPlainText != null) && (sPlainText.Length > 0))
      {
        string sClear = string.Empty;

        sClear = NGEncrypt.EncryptAES(AddAESSalt(sPlainText, iUserID), NGEncrypt.sNG_USER_KEY);

        return sClear;
      }

      return @"";
    }

    /// <summary>
    /// Any decryption failure gives an empty string instead of an exception. Callers therefore
    /// treat a value that cannot be decrypted, an absent value and a wrong-user value all as empty.
    /// </summary>
    private static string DecryptValue(string sEncryptedValue, int iUserID)
    {
      string pass = NGEncrypt.sNG_USER_KEY;
      string sClear;

      try
      {
        sClear = NGEncrypt.DecryptAES(sEncryptedValue, pass);
        sClear = RemoveAESSalt(sClear, iUserID);
      }
      catch
      {
        sClear = @"";
      }

      return sClear;
    }

    /// <summary>
    /// Returns the certificate for the exact user, enterprise and practice. It returns null when
    /// there is no row, when the stored certificate decrypts to nothing or is not valid base-64, or
    /// when the import fails. Only the first row is examined, since that pass either returns or
    /// reaches the break.
    /// </summary>
    private static X509Certificate2 ReadCertificateFromDB(int iUserID, string sEnterpriseID, string sPracticeID)
    {
      StringBuilder sqlBuilder = new StringBuilder();

      sqlBuilder.Append(" SELECT certificate, password ");
      sqlBuilder.Append(" FROM epcs_signing_certificate ");
      sqlBuilder.Append(" WHERE user_id=@pUserID ");
      sqlBuilder.Append(" AND enterprise_id=@pEnterpriseID ");
      sqlBuilder.Append(" AND practice_id=@pPracticeID ");

      List<SmartParam> lstParams = new List<SmartParam>();
      lstParams.Add(new SmartParam(@"@pUserID", iUserID));
      lstParams.Add(new SmartParam(@"@pEnterpriseID", sEnterpriseID));
      lstParams.Add(new SmartParam(@"@pPracticeID", sPracticeID));

      DataSet testSet = new DataSet();

      using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
      {
        SmartDataTable dataTable = new SmartDataTable(sqlBuilder.ToString(), dbClient, lstParams.ToArray());
        // Only the DataSet is kept, and it is read after the client has been disposed.
        testSet = dataTable.DataTable.DataSet;
      }

      if (testSet.Tables[0].Rows.Count > 0)
      {
        byte[] bytes = null;

        foreach (DataRow drw in testSet.Tables[0].Rows)
        {
          string certbase64 = DecryptValue(drw[@"certificate"].ToString(), iUserID);
          string certPassw = DecryptValue(drw[@"password"].ToString(), iUserID);
          try
          {
            // An empty decrypted value leaves bytes null. A base-64 error is swallowed and has the
            // same result, so the method falls through to return null.
            if (!certbase64.Equals(string.Empty))
            {
              bytes = Convert.FromBase64String(certbase64);
            }
          }
          catch { }

          if (bytes != null)
          {
            X509Certificate2 xcert = new X509Certificate2();
            try
            {
              // Imports with the decrypted password and an exportable, persisted key, the same
              // flags used when loading from a file.
              xcert = new X509Certificate2(bytes, certPassw,
                         X509KeyStorageFlags.Exportable | X509KeyStorageFlags.PersistKeySet);
              certPassw = string.Empty;
            }
            catch (Exception ex)
            {
              certPassw = string.Empty;
              Console.WriteLine(ex.Message);
              return null;
            }

            return xcert;
          }

          break;
        }
      }

      return null;
    }

    /// <summary>
    /// Tries an UPDATE of the matching row first and falls back to an INSERT when no row changed,
    /// so this path keeps one stored certificate per key. Returns true or throws. Any failure is
    /// audited as unsuccessful and then rethrown wrapped.
    /// </summary>
    private static bool WriteCertificateToDB(int iUserID, string sEnterpriseID, string sPracticeID, X509Certificate2 cert, string sPassword, int iAppUserID)
    {
      // first convert the certificate to base-64 in order to store it in the database
      byte[] rawData = cert.Export(X509ContentType.Pfx, sPassword);

      string sCert = Convert.ToBase64String(rawData);

      // Both values are salted with iUserID, so they only decrypt when read back under the same
      // user id, which is -1 for a practice.
      string sEncryptedCert = GetEncryptedValue(sCert, iUserID);
      string sEncryptedPwd = GetEncryptedValue(sPassword, iUserID);

      // now write to the database
      DatabaseClient dbClient = null;
      try
      {
        dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);

        List<SmartParam> lstParams = new List<SmartParam>();
        StringBuilder sb = new StringBuilder();

        //lets see if it already exists
        sb.Append(" UPDATE epcs_signing_certificate ");
        sb.Append(" SET modify_timestamp=@pNow ");
        sb.Append("     , modified_by=@pMod ");
        sb.Append("     , certificate=@pCert ");
        sb.Append("     , password=@pPwd ");
        sb.Append(" WHERE user_id=@pUserID ");
        sb.Append(" AND enterprise_id=@pEnterpriseID ");
        sb.Append(" AND practice_id=@pPracticeID ");

        lstParams.Add(new SmartParam(@"@pUserID", iUserID));
        lstParams.Add(new SmartParam(@"@pEnterpriseID", sEnterpriseID));
        lstParams.Add(new SmartParam(@"@pPracticeID", sPracticeID));

        lstParams.Add(new SmartParam(@"@pNow", DateTime.Now));
        lstParams.Add(new SmartParam(@"@pCert", sEncryptedCert));
        lstParams.Add(new SmartParam(@"@pPwd", sEncryptedPwd));
        lstParams.Add(new SmartParam(@"@pMod", iAppUserID));

        // A count of one or more means an existing row was overwritten. Zero means no row exists
        // yet for this user, enterprise and practice.
        if (dbClient.ExecuteNonQuery(sb.ToString(), lstParams.ToArray()) >= 1)
        {
          //make an audit log entry
          string sAudit = @"Updated a certificate in the database.";
          ePCSAudit.CreateCertificateChangeLog(ePCSAudit.AuditTypeEnum.UserCreatedSigningCertificate, sAudit, iUserID, iAppUserID, true);
        }
        else
        {
          //ok....now create
          sb.Length = 0;

          sb.Append(" INSERT INTO epcs_signing_certificate (user_id, certificate, password, enterprise_id, practice_id, create_timestamp, modify_timestamp, created_by, modified_by) ");
          sb.Append(" VALUES (@pUserID, @pCert, @pPwd, @pEnterpriseID, @pPracticeID, @pCreate, @pModify, @pcreated_by, @pmodified_by) ");

          string sFAIL = GetEncryptedValue(@"0", iUserID);

          lstParams = new List<SmartParam>();
          lstParams.Add(new SmartParam(@"@pUserID", iUserID));
          lstParams.Add(new SmartParam(@"@pCert", sEncryptedCert));
          lstParams.Add(new SmartParam(@"@pPwd", sEncryptedPwd));

          lstParams.Add(new SmartParam(@"@pEnterpriseID", sEnterpriseID));
          lstParams.Add(new SmartParam(@"@pPracticeID", sPracticeID));

          // One timestamp feeds both the created and modified columns, so a new row starts with
          // the two equal.
          DateTime dtNow = DateTime.Now;
          lstParams.Add(new SmartParam(@"@pCreate", dtNow));
          lstParams.Add(new SmartParam(@"@pModify", dtNow));
          lstParams.Add(new SmartParam(@"@pcreated_by", iAppUserID));
          lstParams.Add(new SmartParam(@"@pmodified_by", iAppUserID));

          dbClient.ExecuteNonQuery(sb.ToString(), lstParams.ToArray());

          //make an audit log entry
          string sAudit = @"Created a certificate in the database.";
          ePCSAudit.CreateCertificateChangeLog(ePCSAudit.AuditTypeEnum.UserCreatedSigningCertificate, sAudit, iUserID, iAppUserID, true);
        }
      }
      catch (Exception ex)
      {
        // The failure audit entry includes the exception message. The exception thrown to the
        // caller carries only the general message, with the original kept as its inner exception.
        string sMsg = "App failed to create/modify certificate.";
        string sMsgFailed = string.Format("{0} {1}", sMsg, ex.Message);

        ePCSAudit.CreateCertificateChangeLog(ePCSAudit.AuditTypeEnum.UserCreatedSigningCertificate,
                                                sMsgFailed, iUserID, iAppUserID, false
                                                );

        throw new Exception(string.Format(sMsg), ex);
      }
      finally
      {
        if (dbClient != null)
          dbClient.Dispose();
      }

      return true;
    }

    /// <summary>
    /// Deletes the row for the exact key. The success audit entry is written only when a row was
    /// actually removed, so deleting a certificate that does not exist logs nothing. Failures are
    /// audited as unsuccessful and rethrown wrapped.
    /// </summary>
    private static void DeleteCertificateFromDB(int iUserID, string sEnterpriseID, string sPracticeID, int iAppUserID)
    {
      DatabaseClient dbClient = null;

      try
      {
        dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);

        List<SmartParam> lstParams = new List<SmartParam>();
        StringBuilder sb = new StringBuilder();

        sb.Append(" DELETE FROM epcs_signing_certificate ");
        sb.Append(" WHERE user_id=@pUserID ");
        sb.Append(" AND enterprise_id=@pEnterpriseID ");
        sb.Append(" AND practice_id=@pPracticeID ");

        lstParams.Add(new SmartParam(@"@pUserID", iUserID));
        lstParams.Add(new SmartParam(@"@pEnterpriseID", sEnterpriseID));
        lstParams.Add(new SmartParam(@"@pPracticeID", sPracticeID));

        if (dbClient.ExecuteNonQuery(sb.ToString(), lstParams.ToArray()) > 0)
        {
          //make an audit log entry
          string sAudit = @"Deleted certificate from the database.";
          ePCSAudit.CreateCertificateChangeLog(ePCSAudit.AuditTypeEnum.UserDeletedSigningCertificate, sAudit, iUserID, iAppUserID, true);
        }
      }
      catch (Exception ex)
      {
        string sMsg = "App failed to delete certificate.";
        string sMsgFailed = string.Format("{0} {1}", sMsg, ex.Message);

        ePCSAudit.CreateCertificateChangeLog(ePCSAudit.AuditTypeEnum.UserDeletedSigningCertificate,
                                                sMsgFailed, iUserID, iAppUserID, false);

        throw new Exception(string.Format(sMsg), ex);
      }
      finally
      {
        if (dbClient != null)
          dbClient.Dispose();
      }
    }
  }
}
