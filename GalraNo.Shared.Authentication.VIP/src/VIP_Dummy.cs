/*
 * Loads the SYMANTEC authentication settings and certificate from database tables into static
 * properties when the class is first used. The static constructor sets the type and then calls
 * Load, because both queries filter on the type's name. Load fills the URL and password properties
 * from configuration rows and then decodes the stored certificate into CertificateData. A private
 * method can store an embedded certificate resource in the certificate table, in a form that Load
 * can read back.
 */
using System;
using System.IO;
using System.Reflection;
using GalraNo.Data;
using GalraNo.Core;
using System.Security.Cryptography;
using GalraNo.Core.Cryptography;

namespace GalraNo.Shared.Authentication.VIP
{
    public static class VIP_Dummy
    {
        public enum AUTH_TYPE_ENUM
        {
            SYMANTEC = 0
        }

        public static AUTH_TYPE_ENUM AuthenticationType { get; set; }
        public static string UrlClient { get; set; }
        public static string UrlIssuer { get; set; }
        public static string CertPwd { get; set; }
        private static byte[] _CertificateData;
        public static byte[] CertificateData
        {
            get { return _CertificateData; }
            set { _CertificateData = value; }
        }

        static VIP_Dummy()
        {
            AuthenticationType = AUTH_TYPE_ENUM.SYMANTEC;
            // Any exception from Load leaves the static constructor, so the first use of the class
            // fails with a TypeInitializationException.
            Load();
        }

        private static void Load()
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartParam authType = new SmartParam("authType", AuthenticationType.ToString());
                string query = @"SELECT * FROM epcs_auth_config WHERE config_type = authType";
                using (SmartDataTable dt = new SmartDataTable(query, db, authType))
                {
                    if (dt.Count > 0)
                    {
                        foreach (SmartRow row in dt)
                        {
                            // The match on config_id ignores case. Unknown ids are skipped, and if
                            // an id repeats, the last row's value is kept.
                            switch (row["config_id"].ToString().ToUpper())
                            {
                                case "CLIENT_URL": 
                                    UrlClient = row["config_value"].ToString();
                                    break;

                                case "ISSUER_URL": 
                                    UrlIssuer = row["config_value"].ToString();
                                    break;

                                case "CERTIFICATE_PASSWORD": 
                                    CertPwd = row["config_value"].ToString();
                                    break;
                            }
                        }
                    }
                    else
                    {
                        throw new Exception("No EPCS configuration values - refer to epcs_auth_config TABLE");
                    }
                }

                query = @"SELECT * FROM epcs_auth_certificate WHERE cert_type = authType";
                using (SmartDataTable dt = new SmartDataTable(query, db, authType))
                {
                    // Only the first returned row is used, and an empty cert_value counts as
                    // missing.
                    if (dt.Count > 0 && !string.IsNullOrEmpty(dt[0]["cert_value"].ToString()))
                    {
                        try
                        {
                            // The value is first read as AES-encrypted text. If decryption or
                            // Base64 decoding throws, the catch decodes the stored text directly
                            // as Base64. A failure there escapes Load.
                            _CertificateData = Convert.FromBase64String(NGEncrypt.DecryptAES(dt[0]["cert_value"].ToString(), NGEncrypt.sNG_PASSWORD_KEY));
                        }
                        catch
                        { _CertificateData = Convert.FromBase64String(dt[0]["cert_value"].ToString()); }
                    }
                    else
                    {
                        throw new Exception("No Certificate data found in the database (epcs_auth_certificate TABLE)");
                    }
                }
            }
        }

        private static void WriteCerticateData()
        {
            Assembly assembly = Assembly.GetAssembly(typeof(VIP_Dummy));
            // The resource name is scoped by the namespace of VIP_Dummy.
            Stream stream = assembly.GetManifestResourceStream(typeof(VIP_Dummy), "vip_cert.p12");
            byte[] data = new byte[stream.Length];
            stream.Read(data, 0, data.Length);

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string query = @"INSERT INTO epcs_auth_certificate (cert_type, cert_value, created_by, modified_by) VALUES (authType, certData, -1, -1)";
                SmartParam authType = new SmartParam("authType", AuthenticationType.ToString());
                // The certificate is stored as plain Base64 with -1 in both audit columns, so Load
                // reads it through its fallback branch.
                SmartParam certData = new SmartParam("certData", Convert.ToBase64String(data,0,data.Length));
                db.ExecuteNonQuery(query, authType, certData);
            }
        }
    }
}
