/*
 * Declares a one-operation WCF contract. Its ref parameters let an implementation replace a
 * caller's enterprise, practice, provider, payer, location and service-date values for a given
 * source.
 */
using System;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    using System.ServiceModel;


    [ServiceContract(Namespace = "http://services.example")]
    public interface IDataOverridesEngine
    {
        /// <summary>
        /// Each ref argument must be assigned before the call. Under WCF, new values come back to
        /// the client. The values appear in the same order as the inputs of
        /// IServiceItemLibraryIdEngine.Get.
        /// </summary>
        [OperationContract]
        void Set(Guid sourceId, ref string enterpriseId, ref string practiceId, ref Guid providerId, ref Guid payerId, ref Guid locationId, ref DateTime serviceDate);
    }
}
