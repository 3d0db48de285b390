using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A user of the EMR as the portal objects name them (id and name).</summary>
    [Serializable]
    public class EmrUser : NGWebObject
    {
        public EmrUser()
        { }

        public EmrUser(IDataReader reader)
            : base(reader)
        { }
    }

    /// <summary>An EMR user with the details the portal sessions carry.</summary>
    [Serializable]
    public class EMRUserExtended : EmrUser
    {
        public EMRUserExtended()
        { }
    }

    /// <summary>
    /// The account the queue processors and message processors act as when they save: the system
    /// account, with a fixed id.
    /// </summary>
    [Serializable]
    public class ServiceUserAccount : EMRUserExtended
    {
        /// <summary>The id the service account saves under.</summary>
        public const string ServiceAccountId = "00000000-0000-0000-0000-000000000000";

        public ServiceUserAccount()
        {
            Id = ServiceAccountId;
            Name = "Service Account";
        }

        /// <summary>Records the service account against a client database; nothing is kept for it there.</summary>
        public bool Save(ClientDatabaseConnection cdb, ServiceUserAccount account)
        {
            return true;
        }
    }

    /// <summary>A practice of the client database (table practice).</summary>
    [Serializable]
    public class GaldaRelPractice : NGWebObject
    {
        public GaldaRelPractice()
        {
            EnterpriseId = string.Empty;
        }

        public GaldaRelPractice(IDataReader reader)
            : base(reader)
        { }

        public string EnterpriseId { get; set; }

        public bool IsSelected { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "PRACTICE_ID":
                    Id = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "PRACTICE_NAME":
                    Name = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "ENTERPRISE_ID":
                    EnterpriseId = Convert.ToString(ExtractField(reader, index));
                    return true;
                default:
                    return base.SetValue(index, ref reader);
            }
        }
    }

    /// <summary>The practices of a client database, or the one of an id.</summary>
    [Serializable]
    public class GaldaRelPracticesCollection : NGWebArrayList<GaldaRelPractice>
    {
        public GaldaRelPracticesCollection()
        { }

        public GaldaRelPracticesCollection(ClientDatabaseConnection cdb)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT practice_id, practice_name, enterprise_id FROM practice WHERE delete_ind = 'N' OR delete_ind IS NULL ORDER BY practice_name"))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        public GaldaRelPracticesCollection(ClientDatabaseConnection cdb, string practiceId)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT practice_id, practice_name, enterprise_id FROM practice WHERE practice_id = @practice_id",
                new SmartParam("@practice_id", practiceId)))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }
    }

    /// <summary>An enterprise of the client database (table enterprise).</summary>
    [Serializable]
    public class GaldaRelEnterprise : NGWebObject
    {
        public GaldaRelEnterprise()
        { }

        public GaldaRelEnterprise(GaldaRelEnterprise src)
            : base(src)
        { }

        public GaldaRelEnterprise(IDataReader reader)
            : base(reader)
        { }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "ENTERPRISE_ID":
                    Id = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "ENTERPRISE_NAME":
                    Name = Convert.ToString(ExtractField(reader, index));
                    return true;
                default:
                    return base.SetValue(index, ref reader);
            }
        }
    }

    /// <summary>The enterprises of a client database of an id.</summary>
    [Serializable]
    public class GaldaRelEnterpriseCollection : NGWebArrayList<GaldaRelEnterprise>
    {
        public GaldaRelEnterpriseCollection()
        { }

        public GaldaRelEnterpriseCollection(ClientDatabaseConnection cdb, string enterpriseId)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT enterprise_id, enterprise_name FROM enterprise WHERE enterprise_id = @enterprise_id",
                new SmartParam("@enterprise_id", enterpriseId)))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }
    }

    /// <summary>The site a message comes from: its addresses, environment and versions.</summary>
    [Serializable]
    public class GaldaRelSiteInfo
    {
        public GaldaRelSiteInfo()
        {
            InternalIPAddress = string.Empty;
            Environment = string.Empty;
            DBVersion = string.Empty;
            ClientVersion = string.Empty;
        }

        public GaldaRelSiteInfo(GaldaRelSiteInfo src)
            : this()
        {
            if (src == null)
                return;
            InternalIPAddress = src.InternalIPAddress;
            Environment = src.Environment;
            DBVersion = src.DBVersion;
            ClientVersion = src.ClientVersion;
        }

        public string InternalIPAddress { get; set; }

        public string Environment { get; set; }

        public string DBVersion { get; set; }

        public string ClientVersion { get; set; }
    }

    /// <summary>The system a heartbeat reports on.</summary>
    [Serializable]
    public class GaldaRelSystem : NGWebObject
    {
        public GaldaRelSystem()
        { }

        public GaldaRelSystem(GaldaRelSystem src)
            : base(src)
        { }
    }
}
