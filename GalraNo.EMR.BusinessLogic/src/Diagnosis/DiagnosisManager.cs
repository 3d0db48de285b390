/*
 * Passes diagnosis and problem-list operations through to an IDiagnosisDataAccess obtained from
 * DataAccessFactory. Every method requests a new data access object, makes one call and then
 * disposes it with using, so no connection or state is kept between calls. Write operations report
 * success as an integer result above zero. Methods without parameters, such as
 * LoadPatientDiagnoses, take the patient, enterprise, practice and user from the static CurrentEnv
 * cache at the moment of the call, so that cache must already describe the chart in use.
 */
using System;
using System.Collections.Generic;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.DataAccess;
using GalraNo.EMR.Data.Diagnosis;

namespace GalraNo.EMR.BusinessLogic.Diagnosis
{
    public class DiagnosisManager : BaseManager
    {
        /// <summary>
        /// Assigns a new DataAccessFactory to the factory member declared in the base class, so
        /// every method here uses that instance.
        /// </summary>
        public DiagnosisManager()
        {
            DataAccessFactory = new DataAccessFactory();
        }

        /// <summary>
        /// The data access returns a count. Any value above zero, for example 1 for one affected
        /// row, gives true; 0 or a negative value gives false.
        /// </summary>
        public bool AddDiagnosis(IDiagnosisData diagnosis)
        {
            // The using block disposes the data access even when the call throws, and the
            // exception still reaches the caller.
            using ( IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.AddDiagnosis( diagnosis ) > 0;
            }
        }

        public bool DeleteDiagnosis(IDiagnosisData diagnosis)
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.DeletePatientDiagnosis( diagnosis ) > 0;
            }
        }

        public bool UpdateDiagnosis(IDiagnosisData diagnosis)
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.UpdatePatientDiagnosis(diagnosis) > 0;
            }
        }

        /// <summary>
        /// The data access fills in the details through the ref parameter and may replace the
        /// object the caller's variable refers to.
        /// </summary>
        public void GetDiagnosisDetails( ref IDiagnosisData data )
        {
            using ( IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess() )
            {
                diagnosisDataAccess.GetDiagnosisDetails( ref data );
            }         
        }

        public List<IDiagnosisData> LoadPatientDiagnoses()
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                // Reads person, enterprise, enterprise-chart flag and practice from CurrentEnv,
                // passed in that argument order.
                return diagnosisDataAccess.LoadPatientDiagnoses(GalraNo.EMR.Cache.CurrentEnv.person_id, GalraNo.EMR.Cache.CurrentEnv.enterprise_id, GalraNo.EMR.Cache.CurrentEnv.bEnterpriseChart, GalraNo.EMR.Cache.CurrentEnv.practice_id);
            }
        }

        public Dictionary<string, string> GetDiagnosisStatuses()
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.GetDiagnosisStatuses();
            }
        }

        public Dictionary<string, string> GetDiagnosisSeverities()
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.GetDiagnosisSeverities();
            }
        }

        public string GetStatusById(string id)
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.GetStatusById(id);
            }
        }

        public string GetSeverityById(string id)
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.GetSeverityById(id);
            }
        }

        /// <summary>
        /// Overload for an explicitly named patient. The parameterless overload below supplies the
        /// same three values from CurrentEnv.
        /// </summary>
        public bool GetNoActiveProblemsInPatient(string personId, string practiceId, bool isEnterpriseChart)
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.GetNoActiveProblemsInPatient(personId, practiceId, isEnterpriseChart);
            }
        }

        public bool GetNoActiveProblemsInPatient()
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.GetNoActiveProblemsInPatient(GalraNo.EMR.Cache.CurrentEnv.person_id, GalraNo.EMR.Cache.CurrentEnv.practice_id, GalraNo.EMR.Cache.CurrentEnv.bEnterpriseChart);
            }
        }

        public bool SetNoActiveProblemsInPatient(bool noActiveProblemFlag)
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                // The flag is passed as the text Y or N together with the current user id. As with
                // other writes, success means a result above zero.
                return diagnosisDataAccess.SetNoActiveProblemsInPatient(GalraNo.EMR.Cache.CurrentEnv.person_id, GalraNo.EMR.Cache.CurrentEnv.practice_id, GalraNo.EMR.Cache.CurrentEnv.user_id, noActiveProblemFlag ? "Y" : "N") > 0;
            }
        }

        /// <summary>
        /// Looks up the HCC id for an ICD code as of the given encounter date. The RxHCC method
        /// below takes the same two arguments.
        /// </summary>
        public string GetNgHccId(string icdCode, DateTime encounterDate)
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.GetNgHccId(icdCode, encounterDate);
            }
        }

        public string GetNgRxHccId(string icdCode, DateTime encounterDate)
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.GetNgRxHccId(icdCode, encounterDate);
            }
        }

        public string GetPracticeName(string practice_id)
        {
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
            {
                return diagnosisDataAccess.GetPracticeName( practice_id );
            }
        }
    }
}
