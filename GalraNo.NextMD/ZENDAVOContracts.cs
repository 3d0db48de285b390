using System;
using System.Text;
using System.Xml.Serialization;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>
    /// One setting of a site's queue processor as the settings repository keeps it: the processor and
    /// instance, the site (certificate, database, server) and the setting's key and value.
    /// </summary>
    [Serializable]
    public class ZENDAVOConfigEntity
    {
        public ZENDAVOConfigEntity()
        {
            AppName = string.Empty;
            InstanceName = string.Empty;
            CertificateNumber = string.Empty;
            DatabaseName = string.Empty;
            ServerIpAddress = string.Empty;
            ServerName = string.Empty;
            KeyName = string.Empty;
            Value = string.Empty;
        }

        public string AppName { get; set; }

        public string InstanceName { get; set; }

        public string CertificateNumber { get; set; }

        public string DatabaseName { get; set; }

        public string ServerIpAddress { get; set; }

        public string ServerName { get; set; }

        public string KeyName { get; set; }

        public string Value { get; set; }

        /// <summary>The setting's name: its key.</summary>
        [XmlIgnore]
        public string Name
        {
            get { return KeyName; }
        }

        public override string ToString()
        {
            return string.Format("AppName={0}; InstanceName={1}; CertificateNumber={2}; DatabaseName={3}; ServerName={4}; ServerIpAddress={5}; KeyName={6}; Value={7}",
                AppName, InstanceName, CertificateNumber, DatabaseName, ServerName, ServerIpAddress, KeyName, Value);
        }
    }

    /// <summary>The settings a site checks in with: their common site fields are those of Data.</summary>
    [Serializable]
    public class ZENDAVOConfigSearchCriteria
    {
        public ZENDAVOConfigSearchCriteria()
        {
            Data = new ZENDAVOConfigEntity[0];
        }

        public ZENDAVOConfigEntity[] Data { get; set; }

        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();
            foreach (ZENDAVOConfigEntity e in Data ?? new ZENDAVOConfigEntity[0])
                sb.AppendLine(e.ToString());
            return sb.ToString();
        }
    }

    /// <summary>The contact details a site's certificate is issued to.</summary>
    public interface INCSContactInfo
    {
        string OrganizationName { get; set; }

        string AdminName { get; set; }

        string EmailAddress { get; set; }

        string ContactNumber { get; set; }

        string AddressLine1 { get; set; }

        string AddressLine2 { get; set; }

        string City { get; set; }

        string State { get; set; }

        string ZipCode { get; set; }

        string Country { get; set; }

        string GCNumber { get; set; }
    }

    /// <summary>A site's contact details, kept per machine and database.</summary>
    [Serializable]
    public class ZENDAVOContactInfo : GalraNo.GaldaRel.Core.NGWebNameValuePair, INCSContactInfo
    {
        public ZENDAVOContactInfo()
        {
            SetDefaultContactInfo(this);
            MachineName = string.Empty;
            DBName = string.Empty;
        }

        public string MachineName { get; set; }

        public string DBName { get; set; }

        public string OrganizationName { get; set; }

        public string AdminName { get; set; }

        public string EmailAddress { get; set; }

        public string ContactNumber { get; set; }

        public string AddressLine1 { get; set; }

        public string AddressLine2 { get; set; }

        public string City { get; set; }

        public string State { get; set; }

        public string ZipCode { get; set; }

        public string Country { get; set; }

        public string GCNumber { get; set; }

        /// <summary>Gives every contact field that is null an empty value.</summary>
        public static void SetDefaultContactInfo(ZENDAVOContactInfo info)
        {
            if (info == null)
                return;
            info.OrganizationName = info.OrganizationName ?? string.Empty;
            info.AdminName = info.AdminName ?? string.Empty;
            info.EmailAddress = info.EmailAddress ?? string.Empty;
            info.ContactNumber = info.ContactNumber ?? string.Empty;
            info.AddressLine1 = info.AddressLine1 ?? string.Empty;
            info.AddressLine2 = info.AddressLine2 ?? string.Empty;
            info.City = info.City ?? string.Empty;
            info.State = info.State ?? string.Empty;
            info.ZipCode = info.ZipCode ?? string.Empty;
            info.Country = info.Country ?? string.Empty;
            info.GCNumber = info.GCNumber ?? string.Empty;
        }

        public override string ToString()
        {
            return string.Format("MachineName={0}; DBName={1}; OrganizationName={2}; AdminName={3}; EmailAddress={4}; ContactNumber={5}; AddressLine1={6}; AddressLine2={7}; City={8}; State={9}; ZipCode={10}; Country={11}; GCNumber={12}",
                MachineName, DBName, OrganizationName, AdminName, EmailAddress, ContactNumber, AddressLine1, AddressLine2, City, State, ZipCode, Country, GCNumber);
        }
    }

    /// <summary>The settings repository's data layer.</summary>
    public interface INCSConfigSettingsDataLayer
    {
        ZENDAVOConfigEntity[] FetchSettings(ZENDAVOConfigEntity searchCriteria);

        void CheckSettings(ZENDAVOConfigEntity[] settings);
    }

    /// <summary>Issues a site's certificate.</summary>
    public interface INCSCertificateDataLayer
    {
        string GenerateCertificate(ZENDAVOContactInfo contactInfo);
    }

    /// <summary>Keeps a site's contact details.</summary>
    public interface INCSContactInfoDataLayer
    {
        ZENDAVOContactInfo Fetch(string machineName, string keyName);
    }
}
