using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using CommonData = GalraNo.Contract.FinancialTransaction.CommonData;
using GalraNo.Engine.FinancialTransaction;

namespace GalraNo.Manager.EPM.FinancialTransaction
{
    public partial class EpmFinancialTransactionManager
    {
        /// <summary>
        /// The libraries a service item may be priced from, by priority: the one derived for the
        /// context (primary), then the practice's default library where the enterprise falls back to
        /// it and it differs (alternate). librarySource is Primary.
        /// </summary>
        private IEnumerable<ServiceItemLibraryData> GetSimLibIdsByServiceItemData(ServiceItemData svcItemData, ref ResultAudit resultAudit, out CommonData.ServiceItemLibrarySource librarySource)
        {
            var derived = ServiceItemEngine.SimLibIdByServiceItemData(svcItemData);
            var simLibs = new List<ServiceItemLibraryData> { new ServiceItemLibraryData { SimLib = derived.SimLibraryId } };
            librarySource = CommonData.ServiceItemLibrarySource.Primary;

            IServiceItemLibraryIdForDefLibIfSIMNotFoundIndEngine simLibForDataSourceEngine = new ServiceItemLibraryIdForDefLibIfSIMNotFoundIndEngine(resultAudit, DataAccessEnvironment);
            var alternate = simLibForDataSourceEngine.Get(derived.SimLibraryId, derived.EnterpriseId, derived.PracticeId);
            if (alternate != null)
            {
                simLibs.Add(alternate);
            }
            return simLibs;
        }

        /// <summary>The primary library of GetSimLibIdsByServiceItemData.</summary>
        private Guid GetSimLibIdByServiceItemData(ServiceItemData svcItemData, ref ResultAudit resultAudit, out CommonData.ServiceItemLibrarySource librarySource)
        {
            return GetSimLibIdsByServiceItemData(svcItemData, ref resultAudit, out librarySource).First().SimLib;
        }
    }
}
