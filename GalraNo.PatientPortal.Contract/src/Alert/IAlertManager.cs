using System;
using System.ServiceModel;

using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.Alert
{
   /// <summary>
   /// Provides Alert releated services
   /// </summary>
   [ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
   public interface IAlertManager : IService
   {
      /// <summary>
      /// Retrieves a package of Alert details.
      /// </summary>
      [OperationContract]
      AlertDetail[] GetAlertDetails(Guid nxPatientId);

      /// <summary>
      /// Retrieves a package of Alert details.
      /// for multiple patient
      /// </summary>
      /// <returns>alert Detail for array as input</returns>
      [OperationContract]
      AlertDetail[] GetAlertDetailsForAll(Guid[] personIds);
   }
}
