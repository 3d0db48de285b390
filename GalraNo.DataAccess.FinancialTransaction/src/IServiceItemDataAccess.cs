/*
 * Declares the WCF contract for service item lookups keyed by service item id, service date and
 * library id. Each lookup comes in a collection form and a first-match form, and each has a
 * variant named for leaving out the delete indicator. Other operations search by criteria in one
 * or several libraries, list a library's items, match by CPT-4 code, check patient responsibility
 * for a payer and read a library description.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IServiceItemDataAccess
    {
        [OperationContract]
        string GetServiceItemLibraryDescription(Guid serviceItemLibraryId);

        [OperationContract]
        IEnumerable<ServiceItemData> GetServiceItem(string serviceItemId, DateTime serviceDate, Guid serviceItemLibraryId);

        [OperationContract]
        IEnumerable<ServiceItemData> GetServiceItemWithoutDeleteIndicator(string serviceItemId, DateTime serviceDate, Guid serviceItemLibraryId);

        [OperationContract]
        ServiceItemData GetFirstServiceItem(string serviceItemId, DateTime serviceDate, Guid serviceItemLibraryId);

        [OperationContract]
        ServiceItemData GetFirstServiceItemWithoutDeleteIndicator(string serviceItemId, DateTime serviceDate, Guid serviceItemLibraryId);

        [OperationContract]
        bool IsPatientResponsibleForSimForPayer(string serviceItemId, Guid serviceItemLibraryId, Guid payerId);

        [OperationContract]
        IEnumerable<ServiceItemData> GetSims(Guid serviceItemLibraryId, DateTime serviceDate, DateTime encounterTimestamp, string searchCriteria);

        /// <summary>
        /// Searches a list of libraries instead of a single library id. Otherwise it takes the same
        /// date, timestamp and criteria arguments as GetSims.
        /// </summary>
        [OperationContract]
        IEnumerable<ServiceItemData> GetSimsWithMultipleLibraries(List<ServiceItemLibraryData> serviceItemLibraries, DateTime serviceDate, DateTime encounterTimestamp, string searchCriteria);

        [OperationContract]
        IEnumerable<ServiceItemData> GetSimsInLibrary(Guid serviceItemLibId, DateTime ServiceDate);

        [OperationContract]
        IEnumerable<ServiceItemData> GetServiceItemDataByCPT4CodeWith(string cpt4CodeID, Guid ServiceItemLibraryID, DateTime ServiceDate);

        /// <summary>
        /// This overload shares its method name with the single-library form above, so WCF needs
        /// this explicit operation name to keep the contract's operation names unique.
        /// </summary>
        [OperationContract(Name = "GetServiceItemDataByCPT4CodeWithMultipleLibraries")]
        IEnumerable<ServiceItemData> GetServiceItemDataByCPT4CodeWith(string cpt4CodeID,List<ServiceItemLibraryData> serviceItemLibraries, DateTime serviceDate);
    }
}
