/*
 * Declares a WCF contract for PatientProcedureData: listing all rows, filtering by a cpt4Code
 * string, fetching one row by unique id, and adding a row.
 */
using System;
using System.Collections.Generic;
using GalraNo.Contract.FinancialTransaction;
using System.ServiceModel;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IPatientProcedureDataAccess
    {
        [OperationContract]
        IEnumerable<PatientProcedureData> GetAll();

        [OperationContract]
        IEnumerable<PatientProcedureData> GetByCpt4Code(string cpt4Code);

        [OperationContract]
        PatientProcedureData GetByUniqueId(Guid uniqueId);

        [OperationContract]
        void Add(PatientProcedureData patientProcedureData);
    }
}
