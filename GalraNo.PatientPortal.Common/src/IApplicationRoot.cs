/*
 * WCF service contract that exposes Initialize, Start and Stop as remotely callable operations.
 */
using System.ServiceModel;

namespace GalraNo.PatientPortal.Common
{
   [ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
   public interface IApplicationRoot
   {
      [OperationContract()]
      void Initialize();

      [OperationContract()]
      void Start();

      [OperationContract()]
      void Stop();
   }
}
