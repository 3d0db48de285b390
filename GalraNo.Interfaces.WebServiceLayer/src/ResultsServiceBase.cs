/*
 * Base for services that fetch results and send acknowledgements. It is exposed to COM only
 * through IWebServiceLayer, under a fixed GUID that registered COM clients depend on. Both members
 * throw until a subclass overrides them.
 */
using System;

using System.Runtime.InteropServices;

namespace GalraNo.Interfaces.WebServiceLayer
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("9C9A419D-31C0-4D25-B583-F19EC16E9278")]
    public class ResultsServiceBase : WebServiceBase, IWebServiceLayer
    {
        public ResultsServiceBase()
        {
        }

        #region IWebServiceLayer Members

        public virtual string GetData()
        {
            throw new Exception("The method 'GetData' is not implemented.");
        }

        public virtual int SendData(string orderData, ref string error)
        {
            throw new Exception("The method 'SendData' is not implemented.");
        }
        #endregion
    }
}
