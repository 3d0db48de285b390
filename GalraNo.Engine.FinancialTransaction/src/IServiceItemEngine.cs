/*
 * Declares the WCF contract for service items. It covers looking an item up by id, date and
 * library, finding the library id by several routes, pricing, exceptions, payer, and CPT4 code
 * searches. Most operations take and return ServiceItemData, which lets a caller pass the result
 * of one step into the next. The two CPT4 search forms share a method name, so the second carries
 * its own published Name.
 */
using System;
using System.Collections.Generic;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    using System.ServiceModel;
   
    
    
    [ServiceContract(Namespace="http://services.example")]
    public interface IServiceItemEngine
    {
        
        /// <summary>
        /// Takes the same arguments as the next operation; the two differ only in how they treat
        /// the delete indicator.
        /// </summary>
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.ServiceItemData GetServiceItem(string serviceItemId, System.DateTime serviceDate, System.Guid libraryId);
        
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.ServiceItemData GetServiceItemWithoutDeleteIndicator(string serviceItemId, System.DateTime serviceDate, System.Guid libraryId);

        /// <summary>
        /// Resolves the library id from the practice alone. SimLibIdByServiceItemData instead takes
        /// and returns a whole ServiceItemData.
        /// </summary>
        [OperationContract()]
        System.Guid SimLibIdByPracticeId(string practiceId);
        
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.ServiceItemData SimLibIdByServiceItemData(GalraNo.Contract.FinancialTransaction.ServiceItemData svcItemData);
        
        /// <summary>
        /// Maps a pricing region library to a library id for a location and service date.
        /// </summary>
        [OperationContract()]
        System.Guid SimLibIdFromPricingRegionLibId(System.Guid pricingRegionLibraryId, System.Guid locationId, System.DateTime serviceDate);
        
        /// <summary>
        /// GetPrice returns one ServiceItemData. GetPrices returns a sequence filtered by
        /// searchCriteria and capped by limit.
        /// </summary>
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.ServiceItemData GetPrice(GalraNo.Contract.FinancialTransaction.ServiceItemData svcItemData);

        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ServiceItemData> GetPrices(GalraNo.Contract.FinancialTransaction.ServiceItemData svcItemData, string searchCriteria, int limit);

        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.SimExceptionData> GetSimException(GalraNo.Contract.FinancialTransaction.ServiceItemData svcItemData);
        
        [OperationContract()]
        string GetServiceItemLibraryDescription(System.Guid serviceItemLibraryId);
        
        /// <summary>
        /// Takes the same library, item id and date keys as GetServiceItem. It returns only whether
        /// exceptions exist, not the SimExceptionData records from GetSimException.
        /// </summary>
        [OperationContract()]
        bool ExceptionsExist(System.Guid simLibraryId, string serviceItemId, System.DateTime serviceDate);
        
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.ProviderPracticePayerData GetPayer(GalraNo.Contract.FinancialTransaction.ServiceItemData svcItemData);
        
        /// <summary>
        /// This overload pair also carries distinct Name values for WCF. One form
        /// searches a single library, the other a list of libraries.
        /// </summary>
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ServiceItemData> GetServiceItemDataByCPT4CodeWith(string cpt4CodeID, System.Guid serviceItemLibraryID, System.DateTime serviceDate);
        
        /// <summary>
        /// Over the wire this list form is published as GetServiceItemDataByCPT4CodeWithLibraries.
        /// </summary>
        [OperationContract(Name = "GetServiceItemDataByCPT4CodeWithLibraries")]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ServiceItemData> GetServiceItemDataByCPT4CodeWith(string cpt4CodeID, System.Collections.Generic.List<GalraNo.Contract.FinancialTransaction.ServiceItemLibraryData> serviceItemLibraries, System.DateTime serviceDate);
        
        /// <summary>
        /// Takes and returns a ServiceItemData.
        /// </summary>
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.ServiceItemData SetServiceItemDataFor(GalraNo.Contract.FinancialTransaction.ServiceItemData svcItemData);
    }
}
