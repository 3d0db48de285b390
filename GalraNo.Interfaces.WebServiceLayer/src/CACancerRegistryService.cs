/*
 * Sends one registry message to a SOAP transfer service and reports the outcome as an integer.
 * SendData builds a new proxy on every call from the credentials, URL and certificate settings
 * inherited from WebServiceBase. It then submits the message and leaves the reply in the inherited
 * responseMessage field for the caller to read. GetData throws.
 */
using System;

using System.Runtime.InteropServices;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using GalraNo.Interfaces.WebServiceLayer.gov.ca.cdph.hiegateway;


namespace GalraNo.Interfaces.WebServiceLayer
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("E30C9C37-4D16-4DC1-85A9-9BFF49461F05")]
    public class CACancerRegistryService : OrderServiceBase
    {
            public X509Certificate certificate;

            public CACancerRegistryService()
            {
            }
           override public string GetData()
            {
                throw new Exception("The method or operation is not implemented.");
            }

            override public int  SendData(string crMessage, ref string error)
            {
                CDPH_transfer cancerRegistryService = new CDPH_transfer();
                cancerRegistryService.Credentials = new System.Net.NetworkCredential(m_userName, m_pwd);
                cancerRegistryService.Url = m_webServiceUrl;
                // X509Certificate2 opens the certificate file with its password on every call, so
                // an unreadable file or a wrong password throws out of SendData before anything is
                // sent.
                X509Certificate clientCertificate = new X509Certificate2(m_CertificatePath, m_CertificatePwd);
                cancerRegistryService.ClientCertificates.Add(clientCertificate);
                // The user name goes in as both the first and the third argument, and the
                // inherited environment and action settings pass through unchanged.
                responseMessage = cancerRegistryService.submitMessage(m_userName, 
                       m_pwd,
                       m_userName,
                       3,
                       m_cdphProgramEnvironment,
                        m_cdphAction,
                    crMessage, out error);
               
                // Success needs an exact, case-sensitive match on the fixed acknowledgement text;
                // any other reply, even one that differs only in whitespace, gives -1.
                if (responseMessage != "Received by CDPH")
                {
                    //Failed
                    return -1;
                }
                else
                {

                    if (responseMessage.Contains("\n"))
                    {
                        responseMessage = responseMessage.Replace("\n", "\r");
                    }
                }
                return 1;
            }


        }
    }
