/*
 * Declares a plain interface with no ServiceContract, so none of it is published as a WCF
 * operation. It reads a library by id, the enterprise preferences, the practice's library id, and
 * a flag and an alert. Both the flag and the alert are read from an EnterprisePreferencesData,
 * which GetEnterprisePreferencesData supplies.
 */
using GalraNo.Contract.FinancialTransaction;
using System;

namespace GalraNo.Engine.FinancialTransaction
{
    public interface IServiceItemLibraryIdForDefLibIfSIMNotFoundIndEngine
    {
       
        ServiceItemLibraryData Get(Guid ServiceItemLibraryId, string enterpriseId, string practiceId);

        EnterprisePreferencesData GetEnterprisePreferencesData(string enterpriseId);

        Guid GetSimLibIdFromPracticePreferences(string practiceId);

        bool GetDefLibIfSIMNotFoundInd(EnterprisePreferencesData enterprisePreferencesData, string enterpriseId);

        string GetDefLibIfSIMNotFoundAlert(EnterprisePreferencesData enterprisePreferencesData, string enterpriseId);


    }
}
