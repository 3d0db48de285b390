/*
 * Submits an HL7 order as ASCII bytes to a SOAP order service and turns the reply's status and
 * messages into 1, or -1 with error text. GetData throws.
 */
using System;

using System.Text;
using System.Data;
using System.Runtime.InteropServices;
using GalraNo.Interfaces.WebServiceLayer.QuestOrderServiceProvider;
using System.Net;


namespace GalraNo.Interfaces.WebServiceLayer
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("5B0E3D1E-A778-4737-A0A7-37167B6D88F5")]
    public class QuestOrderService : OrderServiceBase
    {
        private const string OrderWebServiceUrl = "https://cert.hub.care360.com/orders/service";

        public QuestOrderService()
        { }

        string Success = "SUCCESS";
        string ORDER_MESSAGE = "MSH|^~\\&|{0}|{1}||{2}|{3:yyyyMMddHHmm}||ORM^O01|{4}|P|2.3\r" +
            "PID|1|11111|||TEST^WIFE||19451212|M|||||3102222222||||||123456789|\r" +
            "IN1|1||AUHSC|AETNA|123 ANYSTREET^2^CHICAGO^IL^60305|||A12345||||||||TEST^HUSBAND^|2||123 ANYSTREET^^CHICAGO^IL^60305|||||||||||||||||P123456R|||||||||||T|\r" +
            "GT1|1||TEST^HUSBAND^||123 ANYSTREET^^CHICAGO^IL^60305|3102222222||19451212|M|\r" +
            "ORC|NW|{4}||||||||||OTH030^MICHIGAN^JOHN^^^^^UPIN|\r" +
            "OBR|1|{4}||^^^6399^CBC|||20051223094800|||||||||OTH030^MICHIGAN^JOHN^^^^^UPIN|||||||||||1^^^^^R|\r" +
            "DG1|1|ICD|0039|SALMONELLA INFECTION NOS|\r";

        #region QuestOrderService Methods

        private string buildOrderMessage()
        {
       
            DateTime time = DateTime.Now;

            return string.Format(
                ORDER_MESSAGE,
                "HUBWS",
                "2135800",
                "THO",
                time,
                time.Ticks);
        }
        #endregion

        override public string GetData()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        override public int SendData(string orderData, ref string error)
        {
            // The built-in endpoint is written back into the inherited field, so it stays in place
            // for later calls and the WebServiceUrl property returns it afterwards.
            if (string.IsNullOrEmpty(m_webServiceUrl))
                m_webServiceUrl = OrderWebServiceUrl;

            OrderService orderService = new OrderService();
            if (orderService != null)
            {
                orderService.Credentials = new System.Net.NetworkCredential(m_userName, m_pwd);
                if (m_webServiceUrl.Length > 0)
                {
                    orderService.Url = m_webServiceUrl;
                }

                QuestOrderServiceProvider.Order order = new Order();
                // ASCII encoding replaces any character outside 0–127 with '?', so accented names
                // or other non-ASCII text reach the service altered.
                order.hl7Order = Encoding.ASCII.GetBytes(orderData);

                OrderResponse orderResponse = orderService.submitOrder(order);
                // Only the exact, case-sensitive status SUCCESS counts as success; errors and
                // response text are ignored in that case.
                if (orderResponse.status == Success)
                    return 1;

                // Validation errors take precedence. They are joined with no separator after a
                // fixed prefix, and then the response message is appended, so errors ["A","B"]
                // with message "C" give the prefix followed by "ABC".
                if (orderResponse.validationErrors != null)
                {
                    StringBuilder sb = new StringBuilder("Quest returned error while processing order. ");
                    foreach (string s in orderResponse.validationErrors)
                    {
                        sb.Append(s);
                    }
                    sb.Append(orderResponse.responseMsg);
                    error = sb.ToString();
                    return -1;
                }

                // When there are no validation errors, a non-empty response message becomes the
                // whole error text.
                if (!string.IsNullOrEmpty(orderResponse.responseMsg))
                {
                    error = orderResponse.responseMsg;
                    return -1;
                }

                // As a last resort the raw status is reported; a status of FAILED yields the fixed
                // prefix followed by FAILED.
                error = "Quest returned the response status: " + orderResponse.status;
                return -1;

            }
            return 0;
        }

    }
}
