/*
 * Pulls pending HL7 result messages from a SOAP results service and then acknowledges them.
 * GetData requests results not yet retrieved, follows continuation calls by request ID, and
 * returns every message body as one UTF-8 decoded string. It records the latest request ID in
 * m_lastRequestID. SendData acknowledges against that stored ID, so it must follow GetData on the
 * same instance.
 */
using System;
using System.Collections.Generic;

using System.Text;
using System.Data;
using System.Runtime.InteropServices;
using GalraNo.Interfaces.WebServiceLayer.QuestResultsServiceProvider;
using System.Net;


namespace GalraNo.Interfaces.WebServiceLayer
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("CBAE2763-8D85-4077-BCF1-047B63F5E763")]
    public class QuestResultsService : ResultsServiceBase
    {
        /// <summary>
        /// With a limit of 1, GetData stops after the first reply that carries messages, however
        /// many messages that reply holds. The same value goes to the service as the filter's
        /// maximum.
        /// </summary>
        private const int MaxMessages = 1;
        private const string ResultWebServiceUrl = "https://cert.hub.care360.com/resultsHub/observations/hl7";
        private string m_lastRequestID = "";
        private ResultsRequest m_resultFilter = new ResultsRequest();

        public QuestResultsService()
        {
            //retrieve results that haven't yet been retrieved
            m_resultFilter.maxMessages = MaxMessages;
            m_resultFilter.retrieveObsoleteResults = false;
        }

        override public string GetData()
        {
            if (string.IsNullOrEmpty(m_webServiceUrl))
                m_webServiceUrl = ResultWebServiceUrl;

            ResultsService resultService = new ResultsService();
            resultService.Credentials = new System.Net.NetworkCredential(m_userName, m_pwd);
            resultService.Url = m_webServiceUrl;

            bool getFirstResult = true;
            HL7ResultsResponse resultResponse = null;
            List<HL7Message> messageList = new List<HL7Message>();
            int numberOfMessages = 0;
            do
            {
                if (getFirstResult)
                {
                    getFirstResult = false;
                    resultResponse = resultService.getHL7Results(m_resultFilter);
                    // A null first reply raises ApplicationException instead of producing an empty
                    // result.
                    if (resultResponse == null) throw new ApplicationException("Failed to communicate with service to get results");
                }
                else
                {
                    // Each follow-up call passes the request ID from the previous reply to fetch
                    // the next batch.
                    resultResponse = resultService.getMoreHL7Results(m_lastRequestID);
                }
                if (resultResponse.HL7Messages != null)
                {
                    numberOfMessages++;
                    messageList.AddRange(resultResponse.HL7Messages);
                }
                m_lastRequestID = resultResponse.requestId;
            }
            while (((bool)resultResponse.isMore) && (numberOfMessages < MaxMessages));

            StringBuilder sb = new StringBuilder();
            foreach (HL7Message message in messageList)
            {
                // Bodies are joined with no separator, so consecutive messages run together unless
                // each body ends with its own terminator.
                sb.Append(Encoding.UTF8.GetString(message.message));
            }
            return sb.ToString();
        }

        override public int SendData(string data, ref string error)
        {
            if (string.IsNullOrEmpty(m_webServiceUrl))
                m_webServiceUrl = ResultWebServiceUrl;

            ResultsService resultService = new ResultsService();
            resultService.Credentials = new System.Net.NetworkCredential(m_userName, m_pwd);
            resultService.Url = m_webServiceUrl;
            HL7Message[] messageList = new HL7Message[1];
            messageList[0] = new HL7Message();
            // The acknowledgement travels as one UTF-8 encoded message tied to the stored request
            // ID; before any GetData that ID still holds its initial value. The method returns 1
            // whatever the service does with it.
            messageList[0].message = Encoding.UTF8.GetBytes(data);
            resultService.acknowledgeHL7Results(m_lastRequestID, messageList);

            return 1;
        }

    }
}
