/*
 * Submits a single immunization message to a SOAP client service with basic credentials and a
 * client certificate. It returns 1 when the service answers, and -1 with an error text when the
 * answer is null or empty. The reply is kept in the inherited responseMessage field after its line
 * breaks are normalized. GetData throws.
 */
using System;

using System.Runtime.InteropServices;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using GalraNo.Interfaces.WebServiceLayer.gov.ca.cdph.igsstag;

namespace GalraNo.Interfaces.WebServiceLayer
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("EF12D441-55F2-49B3-9A99-A040155461CF")]
    public class CairImmunizationOrderService : OrderServiceBase
    {
            public X509Certificate certificate;

            public CairImmunizationOrderService()
            {
            }
            override public string GetData()
            {
                throw new Exception("The method or operation is not implemented.");
            }

            override public int SendData(string immunizationMessage, ref string error)
            {

                client_Service cairService = new client_Service();
                
                if (cairService != null)
                {
                    cairService.Credentials = new System.Net.NetworkCredential(m_userName, m_pwd);
                    cairService.Url = m_webServiceUrl;
                    // The certificate file is opened with its password on every call; a missing
                    // file or a wrong password throws out of SendData instead of returning an
                    // error code.
                    X509Certificate clientCertificate = new X509Certificate2(m_CertificatePath, m_CertificatePwd);
                    cairService.ClientCertificates.Add(clientCertificate);

                    responseMessage = cairService.submitSingleMessage(m_userName, m_pwd, m_facilityId, immunizationMessage);

                    if (string.IsNullOrEmpty(responseMessage))
                    {
                        error = "CAIR client service did not return response message";
                        return -1;
                    }
                    else
                    {

                        // HL7 separates segments with carriage returns, so each LF becomes CR. A
                        // reply of "A\nB" is stored as "A\rB", and a CRLF pair becomes two CRs.
                        if (responseMessage.Contains("\n"))
                        {
                            responseMessage = responseMessage.Replace("\n", "\r");
                        }
                    }
                     return 1;
                     
                }
                error = "CAIR client service could not be initilized!";
                return 0;

            }
        }

    }
