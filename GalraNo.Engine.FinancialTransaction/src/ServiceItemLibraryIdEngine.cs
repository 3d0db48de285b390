/*
 * Abstract base for the library id engines. Each subclass reports through IsMatch which mode and
 * source type it serves, and resolves the id through Get, which also returns the library source as
 * an out value. Neither constructor stores anything.
 */
using System;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction.CommonData;

namespace GalraNo.Engine.FinancialTransaction
{
    public abstract class ServiceItemLibraryIdEngine : IServiceItemLibraryIdEngine,
                                                      IServiceItemLibraryIdEngineMatch
    {
        public abstract Guid Get(Guid sourceId, string enterpriseId, string practiceId, Guid providerId,
                                 Guid payerId, Guid locationId, DateTime serviceDate, out ServiceItemLibrarySource librarySource);

        public abstract bool IsMatch(SIMMode.Mode mode, Source.Type sourceType);

        public ServiceItemLibraryIdEngine()
        {
           
        }

        public ServiceItemLibraryIdEngine(DataAccessEnvironment parms = null)
        {
          
        }
    }
}
