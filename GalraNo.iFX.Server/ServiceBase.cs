using GalraNo.iFX.Server.SessionManagement;

namespace GalraNo.iFX.Server.Core
{
    /// <summary>
    /// Base of the iFX service classes: the session the service works in.
    /// </summary>
    public abstract class ServiceBase
    {
        public Session Session { get; set; }
    }
}
