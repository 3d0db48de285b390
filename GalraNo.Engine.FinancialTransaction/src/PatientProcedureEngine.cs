/*
 * Fetches a patient procedure record by its unique id through a data-access object that is either
 * injected or created on first use.
 */
using System;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
	public class PatientProcedureEngine : IPatientProcedureEngine
	{
		private IPatientProcedureDataAccess _patientProcedureDataAccess;
        private IPatientProcedureDataAccess PatientProcedureDataAccess
        {
            // Creates and caches the data access on first read, passing the environment's database
            // client when one was given; an injected non-null instance is returned as is.
            get { return _databaseClient == null ? (_patientProcedureDataAccess ?? (_patientProcedureDataAccess = new PatientProcedureDataAccess())) : (_patientProcedureDataAccess ?? (_patientProcedureDataAccess = new PatientProcedureDataAccess(_databaseClient))); }
        }
        private DatabaseClient _databaseClient;

        public PatientProcedureEngine(DataAccessEnvironment parms = null)
        {
            // With no environment both fields stay null, so the first read builds a default
            // instance.
            if (parms != null) {
                _databaseClient = parms.DatabaseClient;
                _patientProcedureDataAccess = parms.PatientProcedureDataAccess;
            }
        }
        
        public PatientProcedureData GetPatientProcedureDataFor(Guid patientProcedureUniqId)
        {
           return PatientProcedureDataAccess.GetByUniqueId(patientProcedureUniqId);
        }
	}
}
