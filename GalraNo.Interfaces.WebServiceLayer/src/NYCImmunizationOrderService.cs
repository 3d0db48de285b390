/*
 * Submits one immunization message to a SOAP client service with basic credentials and no client
 * certificate, and keeps the reply in responseMessage. A null or empty reply gives -1 with an
 * error text, any other reply gives 1. GetData throws.
 */
using System;

using System.Runtime.InteropServices;
using System.Net;


namespace GalraNo.Interfaces.WebServiceLayer
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("BD5AD704-7845-4CD3-B985-CE773A2E8FE7")]
    public class NYCImmunizationOrderService : OrderServiceBase
    {
            public NYCImmunizationOrderService()
            {
            }
           override public string GetData()
            {
                throw new Exception("The method or operation is not implemented.");
            }

           override public int SendData(string immunizationData, ref string error)
            {

                gov.nyc.a816_healthpsi.client_Service nycService 
                    = new gov.nyc.a816_healthpsi.client_Service();
                if (nycService != null)
                {
                    nycService.Credentials = new System.Net.NetworkCredential(m_userName, m_pwd);
                    nycService.Url = m_webServiceUrl;

                    // The reply is stored without converting line feeds, unlike the
                    // certificate-based senders, so callers see the service's own line endings.
                    responseMessage = nycService.submitSingleMessage(m_userName, m_pwd, m_facilityId, immunizationData);

                    if (string.IsNullOrEmpty(responseMessage))
                    {
                        error = "NYC Immunization Service did not return response message";
                        return -1;
                    }
                    return 1;
                }
                error = "NYC Immunization Service could not be initilized!";
                return 0;

            }
        }
    }
