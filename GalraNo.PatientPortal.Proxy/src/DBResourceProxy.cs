using GalraNo.iFX.Proxy;
using GalraNo.PatientPortal.Common.Infrastructure;
using GalraNo.PatientPortal.Contract.DBResources;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// DBResource Proxy Class
    /// </summary>
    public sealed class DBResourceProxy : PatientPortalProxyBase<IDBResourceManager>, IDBResourceManager
    {
        /// <summary>
        /// Initializes a new instance of the DBResourceProxy class.
        /// </summary>
        public DBResourceProxy()
        {
        }

        /// <summary>
        /// Initializes a new instance of the DBResourceProxy class.
        /// </summary>
        /// <param name="baseAddress">base Address</param>
        public DBResourceProxy(string baseAddress)
        {
            // The channel is opened once here and reused for every call on this instance.
            base.OpenChannel(baseAddress);
        }

        /// <summary>
        /// Get All Data Base Resources
        /// </summary>
        /// <param name="culture">culture</param>
        /// <param name="viewName">View Name</param>
        /// <returns>Data Base Resources array</returns>
        DBResourceString[] IDBResourceManager.GetAllResourcesForView(string culture, string viewName)
        {
            // Culture and view name are positional strings of the same type, so swapping them
            // compiles but queries the wrong resources.
            return Invoke<DBResourceString[]>("GetAllResourcesForView", culture, viewName);
        }
    }
}
