using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.iFX.Contract;

namespace GalraNo.Contract.PersonLookup
{
    /// <summary>Finds persons by criteria or by one identifier; a lookup by identifier gives one result.</summary>
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface IPersonLookupManager : IService
    {
        [OperationContract]
        IEnumerable<LookupResult> Find(FilterCriteria criteria);

        [OperationContract]
        IEnumerable<LookupResult> FindBySSN(string ssn);

        [OperationContract]
        IEnumerable<LookupResult> FindByHomePhone(string homePhone);

        [OperationContract]
        LookupResult FindByMedicalRecordNumber(string medicalRecordNumber);

        [OperationContract]
        LookupResult FindByPersonNumber(string personNumber);

        [OperationContract]
        LookupResult FindByOtherId(string otherId);

        [OperationContract]
        LookupResult FindByEncounterNumber(Int32 encounterNumber);

        [OperationContract]
        PersonLookUpDisplay GetSettings();
    }
}
