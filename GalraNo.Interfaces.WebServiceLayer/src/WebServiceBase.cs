/*
 * Holds the connection settings shared by every service class. Callers set the public properties
 * before calling SendData or GetData, and subclasses read the protected fields directly.
 */
using System.Security.Cryptography.X509Certificates;

namespace GalraNo.Interfaces.WebServiceLayer
{
    /// <summary>
    /// The properties store and return values unchanged, with no validation. A field that is never
    /// set stays null, and the subclasses pass it straight into credentials and proxy calls.
    /// </summary>
    public abstract class WebServiceBase
    {
        protected string m_pwd;
        protected string m_userName;
        protected string m_webServiceUrl;
        protected string m_CertificatePath;
        protected string m_CertificatePwd;
        protected string m_identityKey;
        protected string m_facilityId;
        /// <summary>
        /// m_cdphProgramEnvironment and m_cdphAction are read only by the cancer registry sender,
        /// and the certificate fields only by the senders that attach a client certificate.
        /// </summary>
        protected string m_cdphProgramEnvironment;
        protected string m_cdphAction;
        protected string m_receivingFacility = "";
        protected string m_sendingFacility = "";
        protected string m_sendingApplication = "";

        
        protected WebServiceBase() { }
        
        public string UserName { get { return m_userName; } set { m_userName = value; } }
        public string Password { get { return m_pwd; } set { m_pwd = value; } }
        public string WebServiceUrl { get { return m_webServiceUrl; } set { m_webServiceUrl = value; } }
        public string CertificatePath { get { return m_CertificatePath; } set { m_CertificatePath = value; } }
        public string CertificatePwd { get { return m_CertificatePwd; } set { m_CertificatePwd = value; } }
        public string IdentityKey { get { return m_identityKey; } set { m_identityKey = value; } }
        //HL7 MSH-4.1:  facility ID
        public string FacilityId { get { return m_facilityId; } set { m_facilityId = value; } }
        public string CDPHProgramEnvironment { get{return m_cdphProgramEnvironment;} set{m_cdphProgramEnvironment = value;} }
        public string CDPHAction { get { return m_cdphAction; } set { m_cdphAction = value; } }
        
       
    }
}
