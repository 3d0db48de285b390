using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>
    /// Base of the data layers of the settings repository: a connection to the session's environment
    /// (the configuration provider's data source), or to this process's database where none is given.
    /// </summary>
    public abstract class ZENDAVODataLayerBase
    {
        protected readonly ISession Session;
        protected readonly IConfigurationProvider ConfigurationProvider;
        protected readonly ISessionProvider SessionState;

        protected ZENDAVODataLayerBase(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
        {
            Session = session;
            ConfigurationProvider = configProvider;
            SessionState = sessionState;
        }

        protected ClientDatabaseConnection Connect()
        {
            if (ConfigurationProvider == null)
                return new ClientDatabaseConnection();
            OdbcDataSourceEntry entry = ConfigurationProvider.ConnectionInformation(Session == null ? null : Session.Environment);
            if (entry == null)
                return new ClientDatabaseConnection();
            OdbcDataSource dsn = entry as OdbcDataSource ?? new OdbcDataSource(entry.Dsn, entry.Uid, entry.Password);
            return new ClientDatabaseConnection(dsn, entry.IsPortalServerDB, Session == null ? string.Empty : Session.LogTargetName);
        }

        protected string UserId(NGWebEntity user)
        {
            if (user != null)
                return user.Id;
            return Session == null ? string.Empty : Session.CurrentUserId;
        }
    }

    /// <summary>The sites' queue processor settings (table zendavo_config_settings), one row per site, processor instance and key.</summary>
    public class ZENDAVOConfigSettingsData : ZENDAVODataLayerBase, INCSConfigSettingsDataLayer, IDataLayer<ZENDAVOConfigEntity>
    {
        private const string Columns = "app_name, instance_name, certificate_number, database_name, server_name, server_ip_address, key_name, option_value";
        private const string SiteKey = "app_name = @app_name AND instance_name = @instance_name AND certificate_number = @certificate_number AND database_name = @database_name AND server_name = @server_name";

        public ZENDAVOConfigSettingsData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        private static SmartParam[] SiteParams(ZENDAVOConfigEntity e)
        {
            return new SmartParam[]
            {
                new SmartParam("@app_name", e.AppName ?? string.Empty),
                new SmartParam("@instance_name", e.InstanceName ?? string.Empty),
                new SmartParam("@certificate_number", e.CertificateNumber ?? string.Empty),
                new SmartParam("@database_name", e.DatabaseName ?? string.Empty),
                new SmartParam("@server_name", e.ServerName ?? string.Empty)
            };
        }

        /// <summary>The stored settings of the processor instance of the site the criteria name.</summary>
        public ZENDAVOConfigEntity[] FetchSettings(ZENDAVOConfigEntity searchCriteria)
        {
            List<ZENDAVOConfigEntity> result = new List<ZENDAVOConfigEntity>();
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query("SELECT " + Columns + " FROM zendavo_config_settings WHERE " + SiteKey + " ORDER BY key_name",
                CommandBehavior.Default, SiteParams(searchCriteria)))
            {
                while (reader.Read())
                {
                    result.Add(new ZENDAVOConfigEntity
                    {
                        AppName = Convert.ToString(reader["app_name"]),
                        InstanceName = Convert.ToString(reader["instance_name"]),
                        CertificateNumber = Convert.ToString(reader["certificate_number"]),
                        DatabaseName = Convert.ToString(reader["database_name"]),
                        ServerName = Convert.ToString(reader["server_name"]),
                        ServerIpAddress = Convert.ToString(reader["server_ip_address"]),
                        KeyName = Convert.ToString(reader["key_name"]),
                        Value = Convert.ToString(reader["option_value"])
                    });
                }
            }
            return result.ToArray();
        }

        /// <summary>A site checks its settings in: those the repository doesn't hold yet are added, stored values stay.</summary>
        public void CheckSettings(ZENDAVOConfigEntity[] settings)
        {
            if (settings == null)
                return;
            using (ClientDatabaseConnection cdb = Connect())
            {
                foreach (ZENDAVOConfigEntity e in settings)
                {
                    if (!Exists(cdb, e))
                        Insert(cdb, e, UserId(null));
                }
            }
        }

        public bool Save(ZENDAVOConfigEntity item)
        {
            return Save(new ZENDAVOConfigEntity[] { item }, null);
        }

        public bool Save(ZENDAVOConfigEntity item, NGWebEntity user)
        {
            return Save(new ZENDAVOConfigEntity[] { item }, user);
        }

        public bool Save(ZENDAVOConfigEntity[] items, NGWebEntity user)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                foreach (ZENDAVOConfigEntity e in items)
                {
                    if (Exists(cdb, e))
                    {
                        List<SmartParam> parms = new List<SmartParam>(SiteParams(e));
                        parms.Add(new SmartParam("@key_name", e.KeyName ?? string.Empty));
                        parms.Add(new SmartParam("@option_value", e.Value ?? string.Empty));
                        parms.Add(new SmartParam("@server_ip_address", e.ServerIpAddress ?? string.Empty));
                        parms.Add(new SmartParam("@modified_by", UserId(user) ?? string.Empty));
                        cdb.ExecuteNonQuery("UPDATE zendavo_config_settings SET option_value = @option_value, server_ip_address = @server_ip_address, modified_by = @modified_by WHERE " + SiteKey + " AND key_name = @key_name",
                            parms.ToArray());
                    }
                    else
                    {
                        Insert(cdb, e, UserId(user));
                    }
                }
            }
            return true;
        }

        private static bool Exists(ClientDatabaseConnection cdb, ZENDAVOConfigEntity e)
        {
            List<SmartParam> parms = new List<SmartParam>(SiteParams(e));
            parms.Add(new SmartParam("@key_name", e.KeyName ?? string.Empty));
            return cdb.ExecuteScalar("SELECT COUNT(*) FROM zendavo_config_settings WHERE " + SiteKey + " AND key_name = @key_name", parms.ToArray()) > 0;
        }

        private static void Insert(ClientDatabaseConnection cdb, ZENDAVOConfigEntity e, string userId)
        {
            List<SmartParam> parms = new List<SmartParam>(SiteParams(e));
            parms.Add(new SmartParam("@server_ip_address", e.ServerIpAddress ?? string.Empty));
            parms.Add(new SmartParam("@key_name", e.KeyName ?? string.Empty));
            parms.Add(new SmartParam("@option_value", e.Value ?? string.Empty));
            parms.Add(new SmartParam("@created_by", userId ?? string.Empty));
            cdb.ExecuteNonQuery("INSERT INTO zendavo_config_settings (" + Columns + ", created_by, modified_by) VALUES " +
                "(@app_name, @instance_name, @certificate_number, @database_name, @server_name, @server_ip_address, @key_name, @option_value, @created_by, @created_by)",
                parms.ToArray());
        }
    }

    /// <summary>
    /// A site's contact details, kept as XML among the configuration options: application and key
    /// "ZENDAVO CONTACT INFO", instance the machine name.
    /// </summary>
    public class ZENDAVOContactInfoData : ZENDAVODataLayerBase, INCSContactInfoDataLayer, IDataLayer<ZENDAVOContactInfo>
    {
        public const string ContactInfoKey = "ZENDAVO CONTACT INFO";

        public ZENDAVOContactInfoData()
            : base(null, null, null)
        { }

        public ZENDAVOContactInfoData(ISession session)
            : base(session, session as IConfigurationProvider, session as ISessionProvider)
        { }

        public ZENDAVOContactInfoData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        /// <summary>The contact details stored for a machine, or empty ones for that machine.</summary>
        public ZENDAVOContactInfo Fetch(string machineName, string keyName)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                SmartValue val = cdb.ExecuteSmartValue(
                    "SELECT option_value FROM configuration_options WHERE app_name = @app_name AND instance_name = @instance_name AND key_name = @key_name",
                    new SmartParam("@app_name", keyName), new SmartParam("@instance_name", machineName), new SmartParam("@key_name", keyName));
                ZENDAVOContactInfo info = null;
                if (val != null && !val.IsNullOrEmpty)
                {
                    using (StringReader r = new StringReader(val.ToString()))
                        info = (ZENDAVOContactInfo)new XmlSerializer(typeof(ZENDAVOContactInfo)).Deserialize(r);
                }
                if (info == null)
                    info = new ZENDAVOContactInfo();
                info.MachineName = machineName;
                ZENDAVOContactInfo.SetDefaultContactInfo(info);
                return info;
            }
        }

        public bool Save(ZENDAVOContactInfo item)
        {
            return Save(item, null);
        }

        public bool Save(ZENDAVOContactInfo item, NGWebEntity user)
        {
            string machine = string.IsNullOrEmpty(item.MachineName) ? Environment.MachineName : item.MachineName;
            string xml;
            using (StringWriter w = new StringWriter())
            {
                new XmlSerializer(typeof(ZENDAVOContactInfo)).Serialize(w, item);
                xml = w.ToString();
            }
            using (ClientDatabaseConnection cdb = Connect())
            {
                SmartParam[] key = new SmartParam[]
                {
                    new SmartParam("@app_name", ContactInfoKey), new SmartParam("@instance_name", machine), new SmartParam("@key_name", ContactInfoKey),
                    new SmartParam("@option_value", xml)
                };
                if (cdb.ExecuteScalar("SELECT COUNT(*) FROM configuration_options WHERE app_name = @app_name AND instance_name = @instance_name AND key_name = @key_name", key) > 0)
                    cdb.ExecuteNonQuery("UPDATE configuration_options SET option_value = @option_value WHERE app_name = @app_name AND instance_name = @instance_name AND key_name = @key_name", key);
                else
                    cdb.ExecuteNonQuery("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@app_name, @instance_name, @key_name, @option_value)", key);
            }
            return true;
        }

        public bool Save(ZENDAVOContactInfo[] items, NGWebEntity user)
        {
            foreach (ZENDAVOContactInfo item in items)
                Save(item, user);
            return true;
        }
    }

    /// <summary>
    /// Issues a site's certificate: a self-signed RSA certificate (two years) whose subject carries the
    /// contact details, returned as a Base64 PKCS#12 file holding its key.
    /// </summary>
    public class ZENDAVOCertificateData : ZENDAVODataLayerBase, INCSCertificateDataLayer
    {
        public ZENDAVOCertificateData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        public string GenerateCertificate(ZENDAVOContactInfo contactInfo)
        {
            X500DistinguishedNameBuilderLite subject = new X500DistinguishedNameBuilderLite();
            subject.Add("CN", contactInfo.OrganizationName);
            subject.Add("E", contactInfo.EmailAddress);
            subject.Add("L", contactInfo.City);
            subject.Add("S", contactInfo.State);
            subject.Add("C", contactInfo.Country);
            using (RSA rsa = RSA.Create(2048))
            {
                CertificateRequest request = new CertificateRequest(new X500DistinguishedName(subject.ToString()), rsa,
                    HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1);
                DateTimeOffset now = DateTimeOffset.UtcNow;
                using (X509Certificate2 cert = request.CreateSelfSigned(now.AddDays(-1), now.AddYears(2)))
                    return Convert.ToBase64String(cert.Export(X509ContentType.Pkcs12));
            }
        }

        private sealed class X500DistinguishedNameBuilderLite
        {
            private readonly List<string> m_Parts = new List<string>();

            public void Add(string key, string value)
            {
                if (!string.IsNullOrEmpty(value))
                    m_Parts.Add(key + "=\"" + value.Replace("\"", "\"\"") + "\"");
            }

            public override string ToString()
            {
                return m_Parts.Count == 0 ? "CN=\"Site\"" : string.Join(", ", m_Parts.ToArray());
            }
        }
    }
}
