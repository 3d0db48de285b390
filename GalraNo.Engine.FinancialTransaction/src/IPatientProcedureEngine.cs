/*
 * Declares a one-operation WCF contract that looks up a PatientProcedureData by its patient
 * procedure id.
 */
using System;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    using System.ServiceModel;


    [ServiceContract(Namespace = "http://services.example")]
    public interface IPatientProcedureEngine
    {
        [OperationContract]
        PatientProcedureData GetPatientProcedureDataFor(Guid patientProcedureUniqId);
    }
}
