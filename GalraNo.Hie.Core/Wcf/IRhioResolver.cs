using System.Linq;
using System.ServiceModel;

namespace GalraNo.Hie.Core.Wcf
{
    /// <summary>Which regional exchange (RHIO) the current request is for.</summary>
    public interface IRhioResolver
    {
        string GetRhioId();
    }

    /// <summary>The RHIO a request was found to be for, carried with its WCF operation.</summary>
    public class RhioOperationContextExtension : IExtension<OperationContext>
    {
        public RhioOperationContextExtension(string rhio)
        {
            Rhio = rhio;
        }

        public string Rhio { get; private set; }

        public void Attach(OperationContext owner)
        {
        }

        public void Detach(OperationContext owner)
        {
        }
    }

    /// <summary>Reads the RHIO from the current WCF operation; null outside an operation or before one was set.</summary>
    public class RhioOperationContextResolver : IRhioResolver
    {
        public string GetRhioId()
        {
            var context = OperationContext.Current;
            if (context == null) return null;
            var extension = context.Extensions.OfType<RhioOperationContextExtension>().FirstOrDefault();
            return extension == null ? null : extension.Rhio;
        }
    }
}
