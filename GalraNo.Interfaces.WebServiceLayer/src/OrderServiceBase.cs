/*
 * Base for the outbound order and message senders. It is exposed to COM with a fixed GUID and no
 * class interface, so COM callers reach it only through IWebServiceLayer. Both members throw
 * unless a subclass overrides them. responseMessage starts empty and holds whatever reply a
 * subclass last stored.
 */
using System;

using System.Runtime.InteropServices;

namespace GalraNo.Interfaces.WebServiceLayer
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("6A177032-8F37-490F-A97F-8CBDD261C6A7")]
        public class OrderServiceBase : WebServiceBase, IWebServiceLayer
    {
        public string responseMessage = String.Empty;

        public OrderServiceBase()
        {
        }

        #region IWebServiceLayer Members

        public virtual string GetData()
        {
            throw new Exception("The method 'GetData' is not implemented." );
        }

        public virtual int SendData(string orderData, ref string error)
        {
            throw new Exception("The method 'SendData' is not implemented.");
        }
        #endregion
    }
}
