namespace GalraNo.iFX.Contract
{
    /// <summary>
    /// Marks a service contract of the iFX framework. Manager interfaces derive from it; proxies and the
    /// DI registries find the services by it.
    /// </summary>
    public interface IService
    {
        /// <summary>Releases the service (proxies implement it explicitly).</summary>
        void Dispose();
    }
}
