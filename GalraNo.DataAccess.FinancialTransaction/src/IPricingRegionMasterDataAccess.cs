/*
 * Declares a WCF contract over PricingRegionMasterData: listing all rows, fetching a pricing
 * region library's description, and resolving a Guid library id from a pricing region library, a
 * location and a service date.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IPricingRegionMasterDataAccess
    {
        [OperationContract]
        IEnumerable<PricingRegionMasterData> GetAll();

        [OperationContract]
        string GetPricingRegionLibDescription(Guid pricingRegionLibId);

        [OperationContract]
        Guid GetSimLibId(Guid pricingRegionLibId, Guid locationId, DateTime serviceDate);
    }
}
