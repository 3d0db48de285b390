/*
 * Sends immunization HL7 messages through a WCF client over HTTPS, with the user name and password
 * passed as arguments of the request itself. Constructing the class adds a static
 * certificate-validation callback to ServicePointManager, so it applies to HTTPS connections
 * across the AppDomain, not only to this client. SendData builds a binding and a proxy per call,
 * keeps the reply in responseMessage and maps the outcome to 1 or -1.
 */
using System;
using System.Runtime.InteropServices;
using System.Net;
using System.ServiceModel;
using System.Xml;
using HL7_ICARE;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;

namespace GalraNo.Interfaces.WebServiceLayer
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("02F5CD07-223C-412E-ACDA-F173DBD41410")]
    public class ILImmunizationOrderService : OrderServiceBase
    {
        public ILImmunizationOrderService()
        {
            ServicePointManager.ServerCertificateValidationCallback += new RemoteCertificateValidationCallback(ValidateRemoteCertificate);

        }
        override public string GetData()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        override public int SendData(string immunizationData, ref string error)
        {
            WSHttpBinding binding = GetBindingInfoForIL();
            EndpointAddress address = new EndpointAddress(m_webServiceUrl);
            HL7Client proxy = new HL7Client(binding, address);
            try
            {
                // The catch reports every failure in the call as -1 with the exception message in
                // error, including timeouts from the binding below and a rejected server
                // certificate.
                responseMessage =proxy.HL7Request(m_userName, m_pwd, immunizationData);
            }
            catch (Exception ex)
            {
                error = string.Format("Exception {0} happened when call proxy.HL7Request in ILImmunizationOrderService.SendData.", ex.Message);
                return -1;
            }
            proxy.Close();

            // A null or empty reply counts as failure even though the call returned normally.
            if (string.IsNullOrEmpty(responseMessage))
            {
                error = "IL Immunization Service did not return response message";
                return -1;
            }

            return 1;
        }
        /// <summary>
        /// Transport mode means HTTPS with no message-level security. Both credential types are
        /// None, so the binding sends neither a client certificate nor WS-Security credentials, and
        /// authentication rests on the arguments of HL7Request.
        /// </summary>
        private  WSHttpBinding GetBindingInfoForIL()
        {
            WSHttpBinding _WSHttpBin;
            WSHttpBinding _WSBindingForIL = new WSHttpBinding
            {
                Security =
                {  
                    Mode = SecurityMode.Transport, 
                    Transport = 
                           { ClientCredentialType = HttpClientCredentialType.None },
                    Message = {ClientCredentialType = MessageCredentialType.None}
                }
            };
            _WSHttpBin = _WSBindingForIL;
            // The reader quotas and the maximum received message size share one large limit, so
            // big replies or deeply nested XML are not cut off by the default quotas.
            _WSHttpBin.ReaderQuotas = new XmlDictionaryReaderQuotas()
            {
                MaxDepth = 73400320,
                MaxArrayLength = 73400320,
                MaxStringContentLength = 73400320,
                MaxBytesPerRead = 73400320,
                MaxNameTableCharCount = 73400320
            };
            // TimeSpan(days, hours, minutes, seconds) gives 2 minutes for open, close and send,
            // and 10 minutes for receive.
            _WSBindingForIL.CloseTimeout = new TimeSpan(0, 0, 2, 0);
            _WSBindingForIL.OpenTimeout = new TimeSpan(0, 0, 2, 0);
            _WSBindingForIL.ReceiveTimeout = new TimeSpan(0, 0, 10, 0);
            _WSBindingForIL.SendTimeout = new TimeSpan(0, 0, 2, 0);
            _WSBindingForIL.MaxReceivedMessageSize = 73400320L;

            return _WSBindingForIL;

        }
        #region invalid certificate processing
        private static bool ValidateRemoteCertificate(object sender,
            X509Certificate certificate, X509Chain chain, SslPolicyErrors policyErrors)
        {
            //Remote host certificates

            string iCareEntrustCertIssuerName = "CN=Entrust Certification Authority - L1C, O=Entrust, Inc., OU=www.entrust.net/rpa is incorporated by reference, C=US"; ;
            string iCareEntrustCertSubjectName = "CN=icareHL7.dph.illinois.gov";

            bool isInvalidCert = false;

            // The switch compares the whole flag value, so only exactly None or exactly
            // RemoteCertificateChainErrors reaches a named case. Chain errors combined with a name
            // mismatch, for example, fall to default and are rejected.
            switch (policyErrors)
            {
                case SslPolicyErrors.None:
                    {
                        isInvalidCert |= isInvalidCert;
                        break;
                    }
                case SslPolicyErrors.RemoteCertificateChainErrors:
                    {
                        bool isNotIcareEntrustCert = false;
                        // Subject and issuer are compared as exact strings, so a certificate whose
                        // distinguished-name text differs in any character is rejected.
                        if (iCareEntrustCertSubjectName != certificate.Subject ||
                            iCareEntrustCertIssuerName != certificate.Issuer)
                        {
                            isNotIcareEntrustCert |= true;
                        }
                        else
                        {
                            isNotIcareEntrustCert |= false;
                            foreach (X509ChainStatus status in chain.ChainStatus)
                            {
                                // Each chain status is masked to drop the two revocation-checking
                                // flags. A status made only of RevocationStatusUnknown and
                                // OfflineRevocation masks to NoError and passes, while
                                // NotTimeValid or UntrustedRoot remains and rejects.
                                if ((status.Status & ~(X509ChainStatusFlags.RevocationStatusUnknown | X509ChainStatusFlags.OfflineRevocation)) != X509ChainStatusFlags.NoError)
                                {
                                    isNotIcareEntrustCert |= true;
                                }
                            }
                        }

                        isInvalidCert |= isNotIcareEntrustCert;
                        break;
                    }
                default:
                    isInvalidCert |= true;
                    break;
            }

            // chain errors are accepted only for the Entrust-issued certificate with the expected subject name, and only when revocation status could not be checked

            return !isInvalidCert;
        }
        #endregion

        }

}
