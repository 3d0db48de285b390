/*
 * Reads and writes patient chart data for a patient information display: insurance, guardians,
 * allergies, problems, diagnoses, medications, template and KBM field values, configuration
 * settings, and both EHR and EPM alerts. Every member is static and the class keeps no state of
 * its own; most methods open their own DatabaseClient on InstanceMgr.ProcessInstance, run one
 * parameterized query or stored procedure, and map the rows to strings, tuples or small data
 * objects. Many reads come in pairs: the short overload fills enterprise, practice and the
 * enterprise-chart flag from CurrentEnv, and the long one adds a practice filter only when the
 * chart is not enterprise-wide. Patient alert add, update and delete chain into AddAlertHistory
 * after a row changes, and GetEPMAlerts chains into GetEPMSystemAlerts so both EPM sources arrive
 * in one list.
 */
using Microsoft.VisualBasic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.PatientInfoControl.EHRAlerts;
using GalraNo.EMR.Security;
using GalraNo.Epm.Components.ActiveStations;
using GalraNo.Epm.Components.Alerts.Session;
using GalraNo.Epm.Components.App;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Odbc;
using GalraNo.Epm.Components.SignificantEvents;
using GalraNo.Shared.EncounterPayer;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using GalraNo.Exchange.Client;
using System;

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    /// Has no fields, so calls share nothing except CurrentEnv. Several methods read enterprise,
    /// practice, person or user from CurrentEnv rather than taking them as arguments, so their
    /// results follow whatever session context is current at call time.
    /// </summary>
    public class PatientInfoDataAccess
    {
        /// <summary>
        /// Passes the weight lookup to PatientDbHelper along with the current enterprise, practice
        /// and enterprise-chart flag.
        /// </summary>
        public static string GetPatientWeight(string personId)
        {
            return PatientDbHelper.GetPatientWeight(personId, CurrentEnv.enterprise_id, CurrentEnv.practice_id, CurrentEnv.bEnterpriseChart);
        }

        /// <summary>
        /// Builds a payer object for the person in the current enterprise, practice and user
        /// context, with source EHR and mode InitNoEnc. Clear runs on the new object before any
        /// field is set, and no database call happens here.
        /// </summary>
        public static ZENREROEncounterPayer GetPayerControl(string personId)
        {
            var encounterPayer = new ZENREROEncounterPayer();
            encounterPayer.Clear();
            encounterPayer.EnterpriseID = CurrentEnv.enterprise_id;
            encounterPayer.PersonID = personId;
            encounterPayer.PracticeID = CurrentEnv.practice_id;
            // Convert.ToInt32 throws if CurrentEnv.user_id cannot be read as an integer.
            encounterPayer.User = Convert.ToInt32(CurrentEnv.user_id);
            encounterPayer.SourceApp = SourceApplication.EHR;
            encounterPayer.Mode = ZENREROEncounterPayer.EncounterPayerMode.InitNoEnc;

            return encounterPayer;
        }

        /// <summary>
        /// Asks the payer object for the person's active insurance as of today and returns only the
        /// payer names, sorted by plan name, group number, policy number (descending) and payer
        /// name. The payer object is used as passed; GetPayerControl is the method here that
        /// prepares one.
        /// </summary>
        [Table("person_payer", "payer_mstr", "employer_payers")]
        public static List<string> GetPatientInsurance(ZENREROEncounterPayer encounterPayer, string personId)
        {
            // The same missingData variable is passed by reference into two argument slots, so
            // both slots share one variable.
            object missingData = null;
            bool showInsOnly = true;
            // Today is passed as yyyyMMdd text.
            var today = DateTime.Now.ToString("yyyyMMdd");
            // Starts as an empty two-dimensional array. LoadActiveInsurance may replace it through
            // the ref argument, and a null result gives an empty list.
            string[,] carrierData = new string[0, 0];

            encounterPayer.LoadActiveInsurance(ref personId, ref missingData, ref carrierData, ref missingData, ref showInsOnly, ref today);

            if (carrierData == null)
            {
                return new List<string>();
            }

            // Each row is kept as (payer name, plan name, group number, policy number) so it can
            // be sorted before only the names are projected out.
            var carrierDataList = new List<Tuple<string, string, string, string>>();

            int upper = Information.UBound(carrierData, 1);
            if (upper != 0)
            {
                upper = Information.UBound(carrierData, 2);
            }

            for (var x = 1; x <= upper; x++)
            {
                // carrierData[2, x] is payer_class
                // carrierData[3, x] is sequence_no
                // carrierData[4, x] is payer_effective_date
                // carrierData[5, x] is payer_expire_date
                // carrierData[6, x] is subscriber_id
                // carrierData[7, x] is payer_name
                // carrierData[10, x] is plan_name
                // carrierData[11, x] is group_nbr
                // carrierData[12, x] is policy_nbr

                carrierDataList.Add(Tuple.Create(carrierData[7, x], carrierData[10, x], carrierData[11, x], carrierData[12, x]));
            }

            // Example: rows (A, PlanX, G1, P1) and (B, PlanX, G1, P2) tie on plan and group, and
            // the descending policy sort puts P2 first, so the result is [B, A]. The default
            // string comparer decides the order.
            return carrierDataList.OrderBy(i => i.Item2).ThenBy(i => i.Item3).ThenByDescending(i => i.Item4).ThenBy(i => i.Item1).Select(i => i.Item1).ToList();
        }

        /// <summary>
        /// Returns people linked to the patient in person_relationship where the patient is the
        /// related_person_id side. Only rows with one of four relation codes that are not marked
        /// deleted are returned. Each row becomes a ParentGuardianData with trimmed name parts.
        /// IsGuardian is true only for relation code 107, so rows with the other three codes come
        /// back with IsGuardian false. No ordering is applied.
        /// </summary>
        [Table("person_relationship")]
        public static IEnumerable<ParentGuardianData> GetPatientGuardians(string personId)
        {
            const int guardianRelationValue = 107;
            var guardians = new List<ParentGuardianData>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // The names come from person joined on pr.person_id, so they belong to the related
                // person, not to the patient.
                var sqlStatement = "SELECT pe.person_id, pe.last_name AS last_name, pe.first_name AS first_name, pe.middle_name AS middle_name, pe.suffix AS suffix, pe.prefix AS prefix, pr.relation_code ";
                sqlStatement += "FROM person_relationship pr INNER JOIN person pe ON pe.person_id = pr.person_id ";
                sqlStatement += "WHERE pr.related_person_id = @person_id AND (pr.delete_ind = 'N') AND ((pr.relation_code = '19') OR (pr.relation_code = '107') OR (pr.relation_code = '105') OR (pr.relation_code = '109')) ";
                using (var dt = new SmartDataTable(sqlStatement, db, Concurrency.ReadOnly, new SmartParam("@person_id", personId)))
                {
                    foreach (var drow in dt)
                    {
                        // The code is compared as text with guardianRelationValue.ToString(), that
                        // is "107".
                        string relationcode = drow["relation_code"].GetString();

                        ParentGuardianData gdata = new ParentGuardianData
                        {
                            PersonId = drow["person_id"].GetString(),
                            LastName = drow["last_name"].GetString().Trim(),
                            FirstName = drow["first_name"].GetString().Trim(),
                            MiddleName = drow["middle_name"].GetString().Trim(),
                            Suffix = drow["suffix"].GetString().Trim(),
                            Prefix = drow["prefix"].GetString().Trim(),
                            IsGuardian = relationcode == guardianRelationValue.ToString()
                        };

                        guardians.Add(gdata);
                    }
                }
            }

            return guardians;
        }

        /// <summary>
        /// Same shape as GetPatientGuardians, but reads person_support_role rows owned by the
        /// patient (psr.person_id), with the names taken from the support-role row itself. Only
        /// last, first and middle names and IsGuardian are filled; PersonId, Suffix and Prefix keep
        /// their defaults. The join to person only requires that a person row exists for the
        /// patient.
        /// </summary>
        [Table("person_support_role")]
        public static IEnumerable<ParentGuardianData> GetSupportRoleGuardians(string personId)
        {
            const int guardianRelationValue = 107;
            var guardians = new List<ParentGuardianData>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlStatement = "SELECT psr.last_name AS last_name, psr.first_name AS first_name, psr.middle_name AS middle_name, psr.relation_code ";
                sqlStatement += "FROM person_support_role psr INNER JOIN person pe ON pe.person_id = psr.person_id ";
                sqlStatement += "WHERE psr.person_id = @person_id AND (psr.delete_ind = 'N') AND ((psr.relation_code = '19') OR (psr.relation_code = '107') OR (psr.relation_code = '105') OR (psr.relation_code = '109')) ";
                using (var dt = new SmartDataTable(sqlStatement, db, Concurrency.ReadOnly, new SmartParam("@person_id", personId)))
                {
                    foreach (var drow in dt)
                    {
                        string relationcode = drow["relation_code"].GetString();

                        ParentGuardianData gdata = new ParentGuardianData
                        {
                            LastName = drow["last_name"].GetString().Trim(),
                            FirstName = drow["first_name"].GetString().Trim(),
                            MiddleName = drow["middle_name"].GetString().Trim(),
                            IsGuardian = (relationcode == guardianRelationValue.ToString())
                        };

                        guardians.Add(gdata);
                    }
                }
            }

            return guardians;
        }

        /// <summary>
        /// Reads guar_id from patient for the person, with no enterprise or practice filter.
        /// </summary>
        public static string GetGuarantorPersonId(string personId)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlStatement = "SELECT guar_id FROM patient WHERE person_id = @person_id ";
                return db.ExecuteSmartValue(sqlStatement, new SmartParam("@person_id", personId)).GetString();
            }
        }

        /// <summary>
        /// Overload that takes enterprise, practice and chart scope from CurrentEnv. The callee
        /// resets otherNoKnownCodes and then sets it.
        /// </summary>
        [Table("patient_allergy")]
        public static List<Tuple<string, string>> GetAllergyData(string personId, ref bool otherNoKnownCodes)
        {
            return GetAllergyData(CurrentEnv.enterprise_id, CurrentEnv.practice_id, personId, CurrentEnv.bEnterpriseChart, ref otherNoKnownCodes);
        }

        /// <summary>
        /// Lists unresolved allergies as (description, reaction), ordered by allergy description.
        /// otherNoKnownCodes reports whether any of four special allergy ids were recorded. Rows
        /// with those ids, and rows with id 900388, are left out of the list; 900388 only sets a
        /// local flag. The practice filter is added only when the chart is not enterprise-wide and
        /// practiceId is non-blank. practiceId must not be null in that case, because Trim is
        /// called on it.
        /// </summary>
        [Table("patient_allergy")]
        public static List<Tuple<string, string>> GetAllergyData(string enterpriseId, string practiceId, string personId, bool isEnterpriseChart, ref bool otherNoKnownCodes)
        {
            var allergyDataList = new List<Tuple<string, string>>();
            // Reset first, so a true value the caller passed in is not returned when no matching
            // row exists.
            otherNoKnownCodes = false;

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // The inner join to patient_encounter drops allergies whose enc_id has no
                // encounter row.
                var sqlStatement = "SELECT m.description, pa.rxn_desc, pa.allergy_id FROM patient_allergy pa INNER JOIN patient_encounter pe ON pa.enc_id = pe.enc_id LEFT OUTER JOIN allergy_mstr m ON pa.allergy_id = m.allergy_id WHERE pa.enterprise_id = @enterprise_id AND pa.person_id = @person_id AND pa.allergy_type_id = m.allergy_type_id ";

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("@enterprise_id", enterpriseId));
                parms.Add(new SmartParam("@person_id", personId));

                if (!isEnterpriseChart && practiceId.Trim() != string.Empty)
                {
                    sqlStatement += "AND pa.practice_id = @practice_id ";
                    parms.Add(new SmartParam("@practice_id", practiceId));
                }

                // Adds the unresolved-date test. The helper's output begins with a space, and that
                // space is what separates it from the literal AND. Passing false means a resolved
                // date equal to today counts as resolved.
                sqlStatement += "AND" + SQLIsBlankDateStatement("pa.date_resolved", false);
                sqlStatement += "ORDER BY m.description ";

                bool nkaFound = false;

                using (var dt = new SmartDataTable(sqlStatement, db, Concurrency.ReadOnly, parms.ToArray()))
                {
                    foreach (var drow in dt)
                    {
                        var allergy = ((NGValue)drow["description"]).GetString();
                        var reaction = ((NGValue)drow["rxn_desc"]).GetString();
                        var allergyType = ((NGValue)drow["allergy_id"]).GetString();
                        // Example: rows with ids 900388, 815 and 42 set nkaFound and
                        // otherNoKnownCodes to true in the loop. Only the 42 row goes into the
                        // list, and otherNoKnownCodes ends up false after the check below.
                        if (allergyType == "900388")
                        {
                            nkaFound = true;
                        }
                        else if (allergyType == "143" || allergyType == "900590" || allergyType == "815" || allergyType == "816")
                        {
                            otherNoKnownCodes = true;
                        }
                        else
                        {
                            allergyDataList.Add(Tuple.Create(allergy, reaction));
                        }
                    }
                }

                //  When the 900388 record is present, the other no-known codes are not reported.
                if (nkaFound && otherNoKnownCodes)
                {
                    otherNoKnownCodes = false;
                }
            }

            return allergyDataList;
        }

        /// <summary>
        /// Overload that takes enterprise, practice and chart scope from CurrentEnv.
        /// </summary>
        [Table("patient", "master_im_")]
        public static bool PatientHasNoUnresolvedAllergies(string personId)
        {
            return PatientHasNoUnresolvedAllergies(CurrentEnv.enterprise_id, CurrentEnv.practice_id, personId, CurrentEnv.bEnterpriseChart);
        }

        /// <summary>
        /// Asks the stored procedure ng_allerg_get_no_unres_allergs for an indicator and converts
        /// it to bool with GetIndicator. If the output parameter comes back with no value, the
        /// answer is false.
        /// </summary>
        [Table("patient", "master_im_")]
        public static bool PatientHasNoUnresolvedAllergies(string enterpriseId, string practiceId, string personId, bool isEnterpriseChart)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // The output parameter starts as N, so a procedure that never assigns it still
                // hands N to GetIndicator.
                var sqlParam = new SmartParam("po_sNoUnresAllergies", "N", ParameterDirection.Output);
                db.ExecuteStoredProcedure("ng_allerg_get_no_unres_allergs",
                    new SmartParam("pi_sPracticeId", practiceId),
                    new SmartParam("pi_sPersonId", personId),
                    new SmartParam("pi_sEnterpriseId", enterpriseId),
                    new SmartParam("pi_enterpriseChart", isEnterpriseChart),
                    sqlParam);

                if (sqlParam != null && sqlParam.Value != null)
                {
                    return sqlParam.Value.GetIndicator();
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Overload that takes enterprise, practice and chart scope from CurrentEnv.
        /// </summary>
        [Table("patient_problems")]
        public static List<Tuple<string, string>> GetProblemData(string personId)
        {
            return GetProblemData(CurrentEnv.enterprise_id, CurrentEnv.practice_id, personId, CurrentEnv.bEnterpriseChart);
        }

        /// <summary>
        /// Lists non-deleted, unresolved problems as (description, onset date), newest onset first.
        /// The onset text is parsed and reformatted as MM/dd/yyyy. A value that parses to
        /// DateTime.MinValue or MaxValue becomes an empty string.
        /// </summary>
        [Table("patient_problems")]
        public static List<Tuple<string, string>> GetProblemData(string enterpriseId, string practiceId, string personId, bool isEnterpriseChart)
        {
            var problemDataList = new List<Tuple<string, string>>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance.Name))
            {
                // get the problems
                string sqlStmt = "SELECT description, onset_date FROM patient_problems pp WHERE pp.enterprise_id = @enterprise_id AND pp.person_id = @person_id AND delete_ind = 'N' ";

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("@enterprise_id", enterpriseId));
                parms.Add(new SmartParam("@person_id", personId));

                // Uses the same scoping rule as the allergy query: the practice filter applies
                // only outside an enterprise chart and when practiceId is non-blank.
                if (!isEnterpriseChart && practiceId.Trim() != string.Empty)
                {
                    sqlStmt += "AND pp.practice_id = @practice_id ";
                    parms.Add(new SmartParam("@practice_id", practiceId));
                }

                sqlStmt += "AND";
                // Passing false means a resolved date equal to today counts as resolved, so that
                // problem is excluded.
                sqlStmt += SQLIsBlankDateStatement("pp.resolved_date", false);
                sqlStmt += "ORDER BY pp.onset_date DESC ";

                using (SmartDataTable dt = new SmartDataTable(sqlStmt, db, Concurrency.ReadOnly, parms.ToArray()))
                {
                    foreach (var drow in dt)
                    {
                        var problem = ((NGValue)drow["description"]).GetString();

                        var problemDate = ((NGValue)drow["onset_date"]).GetString();

                        // The check below treats a MinValue or MaxValue result from
                        // GetDateTimeSafe as having no date.
                        var pdate = new NGValue(problemDate).GetDateTimeSafe();

                        if (pdate == DateTime.MaxValue || pdate == DateTime.MinValue)
                        {
                            problemDate = string.Empty;
                        }
                        else
                        {
                            // In a custom format the '/' is the current culture's date separator,
                            // so the output text depends on the thread culture.
                            problemDate = pdate.ToString("MM/dd/yyyy");
                        }

                        problemDataList.Add(Tuple.Create(problem, problemDate));
                    }
                }
            }

            return problemDataList;
        }

        /// <summary>
        /// Overload that takes enterprise, practice and chart scope from CurrentEnv.
        /// </summary>
        [Table("patient_diagnosis")]
        public static List<Tuple<string, string>> GetDiagnosisData(string personId)
        {
            return GetDiagnosisData(CurrentEnv.enterprise_id, CurrentEnv.practice_id, personId, CurrentEnv.bEnterpriseChart);
        }

        /// <summary>
        /// Lists unresolved diagnoses as (description, encounter date caption), newest encounter
        /// first. The user-entered description replaces the ICD-9 master description when it is
        /// non-empty. Because both joins are inner joins, a diagnosis with no encounter row or no
        /// ICD-9 master row is not returned.
        /// </summary>
        [Table("patient_diagnosis")]
        public static List<Tuple<string, string>> GetDiagnosisData(string enterpriseId, string practiceId, string personId, bool isEnterpriseChart)
        {
            var dxList = new List<Tuple<string, string>>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                //get the Clinical diagnoses information
                string sqlStmt = "SELECT icd9cm.description AS dxDesc, pd.description AS userDesc, pe.enc_timestamp, pe.enc_timestamp_tz ";
                sqlStmt += "FROM patient_diagnosis pd INNER JOIN patient_encounter pe ON pd.enc_id = pe.enc_id INNER JOIN icd9cm_code_mstr icd9cm ON pd.icd9cm_code_id = icd9cm.icd9cm_code_id ";
                sqlStmt += "WHERE pd.enterprise_id = @enterprise_id AND pd.person_id = @person_id ";

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("@enterprise_id", enterpriseId));  
                parms.Add(new SmartParam("@person_id", personId));

                if (!isEnterpriseChart && practiceId.Trim() != string.Empty)
                {
                    sqlStmt += "AND pd.practice_id = @practice_id ";
                    parms.Add(new SmartParam("@practice_id", practiceId));
                }

                sqlStmt += "AND";
                sqlStmt += SQLIsBlankDateStatement("pd.date_resolved", false);
                sqlStmt += "ORDER BY pe.enc_timestamp DESC ";

                using (SmartDataTable dt = new SmartDataTable(sqlStmt, db, Concurrency.ReadOnly, parms.ToArray()))
                {
                    foreach (var drow in dt)
                    {
                        var dxDesc = ((NGValue)drow["dxDesc"]).GetString();
                        var userDesc = ((NGValue)drow["userDesc"]).GetString();
                        var timestamp = ((NGValue)drow["enc_timestamp"]).GetDateTime();
                        // The encounter timestamp and its timezone value are combined in
                        // ServerDateTime, which produces the DateMonthDay caption.
                        var timestamptz = ((NGValue)drow["enc_timestamp_tz"]).GetInt32Safe();

                        if (!string.IsNullOrEmpty(userDesc))
                        {
                            dxDesc = userDesc;
                        }

                        var se = new ServerDateTime(timestamp, timestamptz);
                        var dateCap = se.ToString(ServerDateTime.enumFormats.DateMonthDay);

                        dxList.Add(Tuple.Create(dxDesc, dateCap));
                    }
                }
            }

            return dxList;
        }

        [Table("patient_medication")]
        public static List<Tuple<string, string, bool>> GetMedicationData(string personId)
        {
            return GetMedicationData(CurrentEnv.enterprise_id, CurrentEnv.practice_id, personId, CurrentEnv.bEnterpriseChart);
        }

        /// <summary>
        /// Returns (name, sig, controlled flag) for each active medication returned by
        /// MedicationDbHelper for the person and enterprise. For an enterprise chart every active
        /// record is kept; otherwise EnterpriseId and PracticeId must both equal the arguments.
        /// Returns an empty list when the helper returns null or nothing.
        /// </summary>
        [Table("patient_medication")]
        public static List<Tuple<string, string, bool>> GetMedicationData(string enterpriseId, string practiceId, string personId, bool isEnterpriseChart)
        {
            var medsList = new List<Tuple<string, string, bool>>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var mdbh = new MedicationDbHelper();
                var medsData = mdbh.GetAllPatientCurrentMedications(personId, enterpriseId);
                if (medsData == null || medsData.Count() == 0)
                {
                    return medsList;
                }

                // The LINQ queries are deferred: nothing is filtered until the foreach below
                // enumerates them, and the practice filter is layered on top of the status filter.
                var meds = from m in medsData where m.Status == MED_STATUS.ACTIVE select m;
                if (!isEnterpriseChart)
                {
                    meds = from m in meds where m.EnterpriseId == enterpriseId && m.PracticeId == practiceId select m;
                }

                foreach (var data in meds)
                {
                    var med = data.SearchedMedName;
                    if (data.PrescribeData.PrivacyInd == true)
                    {
                        med = "******"; // hide name for privacy
                    }

                    // CRLF2Space turns line breaks in the sig text into spaces.
                    var sig = MiscHelper.CRLF2Space(data.PrescribeData.SigDesc);

                    int deaid = 0;
                    bool hasDeaId = false;
                    // hasDeaId is true only when DeaId parses as an integer from 1 to 5. Example:
                    // "2" gives true; "0", "6", an empty string or non-numeric text give false.
                    if (int.TryParse(data.DeaId, out deaid))
                    {
                        hasDeaId = (deaid > 0 && deaid <= 5);
                    }

                    medsList.Add(Tuple.Create(med, sig, hasDeaId));
                }
            }

            return medsList;
        }

        /// <summary>
        /// Overload that takes enterprise, practice and chart scope from CurrentEnv.
        /// </summary>
        [Table("patient", "master_im_")]
        public static bool PatientHasNoActiveMedications(string personId)
        {
            return PatientHasNoActiveMedications(CurrentEnv.enterprise_id, CurrentEnv.practice_id, personId, CurrentEnv.bEnterpriseChart);
        }

        /// <summary>
        /// Delegates to StoredProcedures.GetNoActiveMedsInd. Its argument order is person,
        /// practice, chart flag, enterprise, which differs from this method's parameter order.
        /// </summary>
        [Table("patient", "master_im_")]
        public static bool PatientHasNoActiveMedications(string enterpriseId, string practiceId, string personId, bool isEnterpriseChart)
        {
            var pid = personId;

            return StoredProcedures.GetNoActiveMedsInd(pid, practiceId, isEnterpriseChart, enterpriseId);
        }

        /// <summary>
        /// Reads one column of one table for the person and returns it trimmed. Returns an empty
        /// string when either name fails IsSqlIdentifier, because both names are written straight
        /// into the SQL text. The person table is filtered by person only; any other table is also
        /// filtered by the current practice.
        /// </summary>
        public static string GetTemplateFieldData(string personId, string tableName, string fieldName)
        {
            if (!IsSqlIdentifier(tableName) || !IsSqlIdentifier(fieldName))
            {
                return string.Empty;
            }

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqltext = string.Empty;

                if (tableName == "person")
                {
                    sqltext = string.Format("SELECT {0} FROM {1} WHERE person_id = @person_id ", fieldName, tableName);
                }
                else
                {
                    sqltext = string.Format("SELECT {0} FROM {1} WHERE practice_id = @practice_id AND person_id = @person_id ", fieldName, tableName);
                }

                var parms = new List<SmartParam>();
                // @practice_id is always supplied, even for the person query, which does not
                // reference it.
                parms.Add(new SmartParam("@practice_id", CurrentEnv.practice_id));
                parms.Add(new SmartParam("@person_id", personId));

                return db.ExecuteSmartValue(sqltext, parms.ToArray()).GetString().Trim();
            }
        }

        /// <summary>
        /// Checks whether a template field for an encounter equals dataCompareValue. The encounter
        /// is left-joined to the template table, so the encounter can exist while the field is
        /// null. In that case, and only when copyforward is true, the latest earlier non-null value
        /// for CurrentEnv.person_id is compared instead. Returns false for an empty encounter id,
        /// an invalid name, a missing encounter or no match.
        /// </summary>
        public static bool PatientHasTemplateData(string tableName, string fieldName, int dataCompareValue, string encounterId, bool copyforward)
        {
            if (string.IsNullOrEmpty(encounterId))
            {
                return false;
            }

            if (!IsSqlIdentifier(tableName) || !IsSqlIdentifier(fieldName))
            {
                return false;
            }

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqltext = "SELECT pe.enc_timestamp, m.{0} FROM patient_encounter pe LEFT OUTER JOIN {1} m ON m.enc_id = pe.enc_id WHERE pe.enc_id = @enc_id ";
                // The field and table names are formatted into the text. The column is then read
                // back by fieldName, because m.{0} in the select list comes back under the bare
                // column name.
                var sqlStmt = string.Format(sqltext, fieldName, tableName);

                using (var dt = new SmartDataTable(sqlStmt, db, Concurrency.ReadOnly, new SmartParam("@enc_id", encounterId)))
                {
                    // Example: a stored value of 1 with dataCompareValue 1 gives true. A stored
                    // value of 2 gives false, with no look-back, because copy-forward runs only
                    // when the field is null.
                    if (dt.Count > 0 && !dt[0][fieldName].IsNull)
                    {
                        var templateValue = dt[0][fieldName].GetInt32Safe();
                        return (templateValue == dataCompareValue) ? true : false;
                    }
                    else if (dt.Count > 0)
                    {
                        if (copyforward)
                        {
                            var encDate = dt[0]["enc_timestamp"].GetDateTime();

                            // The look-back uses CurrentEnv.person_id, not a person from the
                            // arguments, and takes this encounter's date as its upper bound.
                            return GetLastEncounterData(CurrentEnv.person_id, encDate, tableName, fieldName, dataCompareValue);
                        }
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Finds the latest encounter for the person in the current enterprise and practice, dated
        /// at or before encDate, whose template field is not null, and compares that value with
        /// dataCompareValue. The &lt;= includes the starting encounter itself. The IS NOT NULL test
        /// then excludes it whenever its own value is null, which is the case in which
        /// PatientHasTemplateData calls this method.
        /// </summary>
        public static bool GetLastEncounterData(string personId, DateTime encDate, string tableName, string fieldName, int dataCompareValue)
        {
            if (!IsSqlIdentifier(tableName) || !IsSqlIdentifier(fieldName))
            {
                return false;
            }

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqltext = "SELECT TOP 1 m.{0} FROM patient_encounter pe LEFT OUTER JOIN {1} m ON m.enc_id = pe.enc_id WHERE pe.enterprise_id = @enterprise_id AND pe.practice_id = @practice_id AND pe.person_id = @person_id AND pe.enc_timestamp <= @enc_timestamp AND m.{2} IS NOT NULL ORDER BY pe.enc_timestamp DESC ";
                // fieldName fills both the select column and the IS NOT NULL test.
                var sqlStmt = string.Format(sqltext, fieldName, tableName, fieldName);

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("@enterprise_id", CurrentEnv.enterprise_id));
                parms.Add(new SmartParam("@practice_id", CurrentEnv.practice_id));
                parms.Add(new SmartParam("@person_id", personId));
                parms.Add(new SmartParam("@enc_timestamp", encDate));

                using (var dt = new SmartDataTable(sqlStmt, db, Concurrency.ReadOnly, parms.ToArray()))
                {
                    if (dt.Count > 0)
                    {
                        var templateValue = dt[0][fieldName].GetInt32Safe();
                        return (templateValue == dataCompareValue) ? true : false;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Reads one column from patient_ for the person in the current enterprise and practice.
        /// Returns true whenever a row exists, even if the value is empty. Returns false when there
        /// is no row or the column name fails IsSqlIdentifier; kbmData is empty in both of those
        /// cases.
        /// </summary>
        public static bool GetPatientKBMData(string personId, string fieldName, out string kbmData)
        {
            // Assigned first so that the out value is set on every return path.
            kbmData = string.Empty;

            if (!IsSqlIdentifier(fieldName))
            {
                return false;
            }

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqltext = "SELECT {0} FROM patient_ WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND person_id = @person_id ";
                var sqlstmt = string.Format(sqltext, fieldName);

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("@enterprise_id", CurrentEnv.enterprise_id));
                parms.Add(new SmartParam("@practice_id", CurrentEnv.practice_id));
                parms.Add(new SmartParam("@person_id", personId));

                using (var dt = new SmartDataTable(sqlstmt, db, Concurrency.ReadOnly, parms.ToArray()))
                {
                    if (dt.Count > 0)
                    {
                        kbmData = dt[0][fieldName].GetString();
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// True only when the current person's patient_ value for the field exists, parses as an
        /// integer and equals dataCompareValue. Example: a stored "1" with compare value 1 gives
        /// true; "Y", a blank value or "2" give false.
        /// </summary>
        public static bool HasPatientKBMData(string fieldName, int dataCompareValue)
        {
            String kbmData = string.Empty;

            if (!GetPatientKBMData(CurrentEnv.person_id, fieldName, out kbmData))
            {
                return false;
            }

            var datavlaue = 0;
            if (!int.TryParse(kbmData, out datavlaue))
            {
                return false;
            }

            if (datavlaue != dataCompareValue)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// True when the current person's patient_ value for the field is exactly Y after
        /// upper-casing, so both y and Y count. A missing row gives false.
        /// </summary>
        public static bool GetPatientIndicator(string fieldName)
        {
            var kbmData = string.Empty;
            if (!GetPatientKBMData(CurrentEnv.person_id, fieldName, out kbmData))
            {
                return false;
            }

            return (kbmData.ToUpper() == "Y");
        }

        /// <summary>
        /// Returns whether any alert exists, not a count. EHR alerts are checked first. The EPM
        /// query, which includes its system-alert stored procedure, runs only when no EHR alert was
        /// found and showepmalerts is true.
        /// </summary>
        public static bool GetPatientAlertsCount(bool showepmalerts, string personId)
        {
            bool bAlertsExist = false;

            var ehralerts = GetPatientAlerts(personId);
            if (ehralerts.Count > 0)
            {
                bAlertsExist = true;
            }

            if (!bAlertsExist)
            {
                if (showepmalerts)
                {
                    var epmalerts = GetEPMAlerts(personId);
                    if (epmalerts.Count > 0)
                    {
                        bAlertsExist = true;
                    }
                }
            }

            return bAlertsExist;
        }

        /// <summary>
        /// Counts CARD_Alerts_ rows for the person in the current enterprise and practice whose
        /// StopDate is blank or later than today. Dates are compared as yyyyMMdd text from CONVERT
        /// style 112, so a stop date equal to today is no longer counted. WITH(NOLOCK) reads
        /// without shared locks, so uncommitted rows can be counted.
        /// </summary>
        [Table("CARD_Alerts_", "CARD_PatientAlerts_")]
        public static bool PatientHasCardiologyAlerts(string personId)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlStmt = "SELECT COUNT(*) FROM CARD_Alerts_ WITH(NOLOCK) WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND person_id = @person_id AND (ISNULL(StopDate, '') = '' OR ISNULL(StopDate, '') > CONVERT(VARCHAR(10), GETDATE(), 112)) ";

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("@enterprise_id", CurrentEnv.enterprise_id));
                parms.Add(new SmartParam("@practice_id", CurrentEnv.practice_id));
                parms.Add(new SmartParam("@person_id", personId));
                return (db.ExecuteSmartValue(sqlStmt, parms.ToArray()).GetInt32() > 0);
            }
        }

        /// <summary>
        /// Counts all eyealertlist_ rows for the person in the current enterprise and practice,
        /// with no date or delete filter, and reports whether there are any.
        /// </summary>
        [Table("eyeAlertList_", "eyemaster_im_", "oph_alerts_")]
        public static bool PatientHasOphthalmologyAlerts(string personId)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlStmt = "SELECT COUNT(*) FROM eyealertlist_ WITH(NOLOCK) WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND person_id = @person_id ";

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("@enterprise_id", CurrentEnv.enterprise_id));
                parms.Add(new SmartParam("@practice_id", CurrentEnv.practice_id));
                parms.Add(new SmartParam("@person_id", personId));
                return (db.ExecuteSmartValue(sqlStmt, parms.ToArray()).GetInt32() > 0);
            }
        }

        /// <summary>
        /// Builds the button settings from configuration_options rows for app EHR and instance
        /// AdsButton. The defaults are disabled with text DN. ShowAdsButton enables the button only
        /// for the exact value Y. ButtonText and ApiUrl are copied as they are. ExternalSystemId is
        /// kept only if it parses as an integer. Unknown keys are ignored. If a key appears twice,
        /// the later row wins, and with no ORDER BY the database decides which row is later.
        /// </summary>
        public static DnButtonConfig RetrieveDnButtonConfig()
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable config = new SmartDataTable("SELECT key_name, option_value FROM configuration_options WHERE app_name = 'EHR' AND instance_name = 'AdsButton'", db, Concurrency.ReadOnly, new SmartParam[] { }))
                {
                    var adsConfig = new DnButtonConfig { Enabled = false, Text = "DN" };

                    for (int i = 0; i < config.Count; i++)
                    {
                        var key_name = config[i]["key_name"].GetString();
                        var option_value = config[i]["option_value"].GetString();

                        switch (key_name)
                        {
                            case "ShowAdsButton":
                                adsConfig.Enabled = option_value == "Y";
                                break;
                            case "ButtonText":
                                adsConfig.Text = option_value;
                                break;
                            case "ApiUrl":
                                adsConfig.ApiUri = option_value;
                                break;
                            case "ExternalSystemId":
                                int extId;
                                if (int.TryParse(option_value, out extId))
                                {
                                    adsConfig.ExternalSystemId = extId;
                                }
                                break;
                        }
                    }

                    return adsConfig;
                }
            }
        }

        /// <summary>
        /// Maps an enterprise and practice to their external ids for one external system. The
        /// result always carries extSystemId. The external ids come from the first matching row and
        /// stay unset when no row matches.
        /// </summary>
        public static IntrfPracticeData GetIntrfPracticeData(string enterpriseId, string practiceId, int extSystemId)
        {
            var data = new IntrfPracticeData { ExtSystemId = extSystemId };

            string sql = "SELECT external_enterprise_id, external_practice_id " +
                            "FROM intrf_practice " +
                            "WHERE external_system_id = @ExtSystemId AND enterprise_id = @EnterpriseId AND practice_id = @PracticeId ";

            var parms = new List<SmartParam>
                        {
                            new SmartParam("@ExtSystemId", extSystemId),
                            new SmartParam("@EnterpriseId", enterpriseId),
                            new SmartParam("@PracticeId", practiceId)
                        };

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (var dt = new SmartDataTable(sql, db, Concurrency.ReadOnly, parms.ToArray()))
                {
                    if (dt.Count > 0)
                    {
                        var sdr = dt[0];

                        data.ExtEnterpriseId = ((NGValue)sdr["external_enterprise_id"]).GetString();
                        data.ExtPracticeId = ((NGValue)sdr["external_practice_id"]).GetString();
                    }
                }
            }

            return data;
        }

        /// <summary>
        /// Returns the LAST_VIEWED activity date for the person and practice from xchange_activity,
        /// converted with GetDateTimeSafe. There is no user filter, so all users of the practice
        /// share one value.
        /// </summary>
        public static DateTime GetPatientLastXchangeActivityDate(string personId, string practiceId)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // check to see if the activity exist for this patient.
                var sql = "SELECT activity_date FROM xchange_activity WHERE person_id = @PersonId  AND practice_id = @PracticeId  AND activity = @Activity";

                var parms = new List<SmartParam>
                            {
                                new SmartParam("@PersonId", personId),
                                new SmartParam("@PracticeId", practiceId),
                                new SmartParam("@Activity", "LAST_VIEWED")
                            };

                return db.ExecuteSmartValue(sql, parms.ToArray()).GetDateTimeSafe();
            }
        }

        /// <summary>
        /// Upserts the LAST_VIEWED xchange_activity row for the person and practice. An existing
        /// row gets the new date, modifier and modify time; otherwise a new row with a fresh GUID
        /// id is added. Unlike the read methods, the table is opened without Concurrency.ReadOnly,
        /// and Update then writes the edited or added row back.
        /// </summary>
        public static void SetPatientLastXchangeActivityDate(string personId, string practiceId, string userId, DateTime date)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                /*
                    return the following:
                    1. if it does not exist create the lastviewed as the date passed in.
                    2. if it exist do a update with the date passed in
                */

                var sql = "SELECT id, person_id, practice_id, user_id, activity, activity_date, created_by, modified_by, modify_timestamp " +
                            "FROM xchange_activity " +
                            "WHERE person_id = @PersonId AND practice_id = @PracticeId AND activity = @Activity";

                var activity = "LAST_VIEWED";

                var parms = new List<SmartParam>
                            {
                                new SmartParam("@PersonId", personId),
                                new SmartParam("@PracticeId", practiceId),
                                new SmartParam("@Activity", activity)
                            };

                using (SmartDataTable dt = new SmartDataTable(sql, db, parms.ToArray()))
                {
                    // Only the first matching row is changed. The user_id and created_by of an
                    // existing row are left as they were.
                    if (dt.Count > 0)
                    {
                        // update the last viewed date
                        SmartRow drow = dt[0];
                        drow["activity_date"] = new SmartValue(date);
                        drow["modified_by"] = new SmartValue(userId);
                        drow["modify_timestamp"] = new SmartValue(DateTime.Now);
                    }
                    else
                    {
                        // create a new last viewed date record.
                        SmartRow drow = dt.NewRow();
                        // The new row sets created_by and modified_by but no timestamp column.
                        drow["id"] = new SmartValue(System.Guid.NewGuid());
                        drow["person_id"] = new SmartValue(personId);
                        drow["practice_id"] = new SmartValue(practiceId);
                        drow["user_id"] = new SmartValue(userId);
                        drow["activity"] = new SmartValue(activity);
                        drow["activity_date"] = new SmartValue(date);
                        drow["created_by"] = new SmartValue(userId);
                        drow["modified_by"] = new SmartValue(userId);
                        dt.Add(drow);
                    }

                    dt.Update();
                }
            }
        }

        /// <summary>
        /// Returns the trimmed name of the template that is marked as an alias and whose
        /// alias_template equals the given name.
        /// </summary>
        public static string GetTemplateAlias(string templateName)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlText = "SELECT template_name FROM templates WHERE alias_ind = 'Y' AND alias_template = @alias_template ";
                return db.ExecuteSmartValue(sqlText,  new SmartParam("@alias_template", templateName)).GetString().Trim();
            }
        }

        /// <summary>
        /// Returns the trimmed specialty from master_im_ for the encounter. An empty encounter id
        /// returns an empty string without running a query.
        /// </summary>
        [Table("master_im_")]
        public static string GetEncounterSpecialty(string encounterId)
        {
            if (string.IsNullOrEmpty(encounterId))
            {
                return string.Empty;
            }

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlText = "SELECT specialty FROM master_im_ WHERE enc_id = @enc_id ";
                return db.ExecuteSmartValue(sqlText, new SmartParam("@enc_id", encounterId)).GetString().Trim();
            }
        }

        /// <summary>
        /// Lists base demographics templates (source_template IS NULL) by name, each marked
        /// viewable and carrying its perm_pos. DISTINCT spans all three columns, so one template
        /// name with two perm_pos values gives two entries. A missing display name falls back to
        /// FormatTemplateName. Example: chief_complaint becomes Chief Complaint.
        /// </summary>
        public static List<TemplateData> GetDemographicTemplates()
        {
            var templateList = new List<TemplateData>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlText = "SELECT DISTINCT perm_pos, template_name, template_display_name FROM templates WHERE template_type = 'demographics' AND source_template IS NULL ORDER BY template_name ";
                using (var dt = new SmartDataTable(sqlText, db, Concurrency.ReadOnly))
                {
                    foreach (var drow in dt)
                    {
                        var tname = drow["template_name"].GetString();

                        var dispName = drow["template_display_name"].GetString();

                        // if no display name specified...use template name
                        if (string.IsNullOrEmpty(dispName))
                        {
                            dispName = FormatTemplateName(tname);
                        }

                        templateList.Add(new TemplateData 
                        { 
                            ViewAllowed = true, 
                            PermPos = drow["perm_pos"].GetInt32Safe(), 
                            TemplateName = tname, 
                            DisplayName = dispName
                        });
                    }
                }
            }

            return templateList;
        }

        /// <summary>
        /// Same query and mapping as GetDemographicTemplates, but for the template type passed in.
        /// </summary>
        public static List<TemplateData> GetMedicalRecordTemplates(string TemplateType)
        {
            var templateList = new List<TemplateData>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlText = "SELECT DISTINCT perm_pos, template_name, template_display_name FROM templates WHERE template_type = @template_type AND source_template IS NULL ORDER BY template_name ";
                using (var dt = new SmartDataTable(sqlText, db, Concurrency.ReadOnly, new SmartParam("@template_type", TemplateType)))
                {
                    foreach (var drow in dt)
                    {
                        var tname = drow["template_name"].GetString();

                        var dispName = drow["template_display_name"].GetString();

                        // if no display name specified...use template name
                        if (string.IsNullOrEmpty(dispName))
                        {
                            dispName = FormatTemplateName(tname);
                        }

                        templateList.Add(new TemplateData
                        {
                            ViewAllowed = true,
                            PermPos = drow["perm_pos"].GetInt32Safe(),
                            TemplateName = tname,
                            DisplayName = dispName
                        });
                    }
                }
            }

            return templateList;
        }
		
        /// <summary>
        /// Fixed to template type medical_records; otherwise the same as GetMedicalRecordTemplates
        /// called with that type.
        /// </summary>
        public static List<TemplateData> GetMedicalRecordPopUpTemplates()
        {
            var templateList = new List<TemplateData>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlText = "SELECT DISTINCT perm_pos, template_name, template_display_name FROM templates WHERE template_type = 'medical_records' AND source_template IS NULL ORDER BY template_name ";
                using (var dt = new SmartDataTable(sqlText, db, Concurrency.ReadOnly))
                {
                    foreach (var drow in dt)
                    {
                        var tname = drow["template_name"].GetString();

                        var dispName = drow["template_display_name"].GetString();

                        // if no display name specified...use template name
                        if (string.IsNullOrEmpty(dispName))
                        {
                            dispName = FormatTemplateName(tname);
                        }

                        templateList.Add(new TemplateData
                        {
                            ViewAllowed = true,
                            PermPos = drow["perm_pos"].GetInt32Safe(),
                            TemplateName = tname,
                            DisplayName = dispName
                        });
                    }
                }
            }

            return templateList;
        }

        /// <summary>
        /// Returns the names of demographics tables, ordered by name.
        /// </summary>
        public static List<string> GetDemographicTables()
        {
            var tablesList = new List<string>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlText = "SELECT table_name FROM tables WHERE table_type = 'demographics' ORDER BY table_name ";
                using (var dt = new SmartDataTable(sqlText, db, Concurrency.ReadOnly))
                {
                    foreach (var drow in dt)
                    {
                        var tableName = drow["table_name"].GetString();
                        tablesList.Add(tableName);
                    }
                }
            }

            return tablesList;
        }

        /// <summary>
        /// Returns perm_pos of the first row with this template name, or 0 when none exists.
        /// UserHasTemplateViewPermission treats 0 as no restriction.
        /// </summary>
        public static int GetTemplatePermPos(string templateName)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlText = "SELECT perm_pos FROM templates WHERE template_name = @template_name ";
                using (var dt = new SmartDataTable(sqlText, db, Concurrency.ReadOnly, new SmartParam("@template_name", templateName)))
                {
                    if (dt.Count == 0)
                    {
                        return 0;
                    }

                    return dt[0]["perm_pos"].GetInt32Safe();
                }
            }
        }

        /// <summary>
        /// Takes the newest btu_version text that does not contain PregNum and parses its leading
        /// number, keeping at most one digit after the first dot. Examples: 12.3.4 gives 12.3,
        /// 10.25 gives 10.2, and text that starts with a letter gives 0. 1..2 fails float.TryParse,
        /// which sets the output to 0.
        /// </summary>
        public static float GetTemplateKBMVersion()
        {
            var version = 0.0f;
            
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlText = "SELECT TOP 1 btu_version FROM btu_version WHERE btu_version not like '%PregNum%' ORDER BY modified_timestamp DESC";

                using (var dt = new SmartDataTable(sqlText, db, Concurrency.ReadOnly))
                {
                    if (dt.Count > 0)
                    {
                        var btuVersion = dt[0]["btu_version"].GetString();
                        if (!string.IsNullOrEmpty(btuVersion))
                        {
                            var versionstr = string.Empty;
                            var found = false;
                            // Scan rule: a digit is appended, and a digit that follows a dot also
                            // ends the scan. A dot is appended and sets found. Any other character
                            // ends the scan at once.
                            for (var i = 0; i < btuVersion.Length; i ++)
                            {
                                if (Char.IsDigit(btuVersion[i]))
                                {
                                    versionstr += btuVersion[i];
                                    if (found) break;
                                    continue;
                                }

                                if (btuVersion[i] != '.') break;
                                versionstr += btuVersion[i];
                                found = true;
                            }

                            if (!string.IsNullOrEmpty(versionstr))
                            {
                                float.TryParse(versionstr, out version);
                            }
                        }
                    }
                }
            }

            return version;
        }

        /// <summary>
        /// Reads txt_fts_default_specialty from ngkbm_config_ for the current practice. Unlike the
        /// other single-value reads here, the result is not trimmed.
        /// </summary>
        public static string GetDefaultSpecialty()
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlText = "SELECT txt_fts_default_specialty FROM ngkbm_config_ WHERE practice_id = @practice_id ";
                return db.ExecuteSmartValue(sqlText, new SmartParam("@practice_id", CurrentEnv.practice_id)).GetString();
            }
        }

        /// <summary>
        /// Returns the enc_id of the current person's latest clinical, top-level encounter (no
        /// parent_enc_id) in the current enterprise and practice.
        /// </summary>
        public static string GetLatestEncounter()
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                const string sqlText = "SELECT TOP 1 enc_id FROM patient_encounter WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND person_id = @person_id AND clinical_ind = 'Y' AND parent_enc_id IS NULL ORDER BY enc_timestamp DESC ";
                return db.ExecuteSmartValue(sqlText, new SmartParam("@enterprise_id", CurrentEnv.enterprise_id), new SmartParam("@practice_id", CurrentEnv.practice_id), new SmartParam("@person_id", CurrentEnv.person_id)).GetString();
            }
        }

        /// <summary>
        /// Grants view when the template name is empty or its perm_pos is 0. Otherwise it checks
        /// the user's template ('T') permission at that position, and every bit of VIEW_PERM must
        /// be set in it, not just some of them.
        /// </summary>
        public static bool UserHasTemplateViewPermission(string templateName)
        {
            if (string.IsNullOrEmpty(templateName))
            {
                return true;
            }

            var perm_pos = GetTemplatePermPos(templateName);
            if (perm_pos == 0)
            {
                return true;
            }

            int permission = SecurityHelper.GetPermission(perm_pos, 'T');
            return ((permission & SecurityHelper.VIEW_PERM) == SecurityHelper.VIEW_PERM);
        }

        /// <summary>
        /// Lists distinct field names for a table from fields_master, excluding the note, web,
        /// graph and MSP field types. The list is sorted again in .NET after the SQL ORDER BY, so
        /// the final order follows the default string comparer rather than the database collation.
        /// </summary>
        public static List<string> GetTableColumns(string tableName)
        {
            var columnlist = new List<string>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var sqlText = "SELECT DISTINCT field_name FROM fields_master WHERE table_name = @table_name AND field_type NOT IN ('note', 'web', 'graph', 'MSP') ORDER BY field_name ";
                using (var dt = new SmartDataTable(sqlText, db, Concurrency.ReadOnly, new SmartParam("@table_name", tableName)))
                {
                    foreach (var drow in dt)
                    {
                        var fieldName = drow["field_name"].GetString();
                        columnlist.Add(fieldName);
                    }
                }

                columnlist.Sort();
            }

            return columnlist;
        }

        /// <summary>
        /// Counts INFORMATION_SCHEMA.TABLES rows with this name in any schema. A null or empty name
        /// returns false without a query. dt[0] is always present because COUNT(*) with no GROUP BY
        /// returns exactly one row.
        /// </summary>
        public static bool DoesTableExist(string tableName)
        {
            if (string.IsNullOrEmpty(tableName))
            {
                return false;
            }

            var sqlText = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE table_name = @table_name ";
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance.Name))
            {
                using (var dt = new SmartDataTable(sqlText, db, Concurrency.ReadOnly, new SmartParam("@table_name", tableName)))
                {
                    var iCount = dt[0][0].GetInt32();
                    return (iCount > 0);
                }
            }
        }

        /// <summary>
        /// Same check as DoesTableExist, for a column of a table in any schema. Either name being
        /// null or empty returns false.
        /// </summary>
        public static bool DoesColumnExist(string tableName, string columnName)
        {
            if (string.IsNullOrEmpty(tableName) || string.IsNullOrEmpty(columnName))
            {
                return false;
            }

            var sqlText = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE table_name = @table_name AND column_name = @column_name ";
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance.Name))
            {
                var pParams = new List<SmartParam>();
                pParams.Add(new SmartParam("@table_name", tableName));
                pParams.Add(new SmartParam("@column_name", columnName));

                using (var dt = new SmartDataTable(sqlText, db, Concurrency.ReadOnly, pParams.ToArray()))
                {
                    var iCount = dt[0][0].GetInt32();
                    return (iCount > 0);
                }
            }
        }

        /// <summary>
        /// Reads the current user's stored preference bytes for a component in the current
        /// enterprise and practice and decodes them as ASCII, so bytes above 127 become '?'.
        /// Returns an empty string when no row exists or the data is null.
        /// </summary>
        public static string GetUserComponentPreferenceXML(string componentName)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance.Name))
            {
                string sqlText = "SELECT data FROM user_component_preference WHERE user_id = @user_id AND name = @name AND enterprise_id = @enterprise_id AND practice_id = @practice_id ";
                using (var dt = new SmartDataTable(sqlText, db, Concurrency.ReadOnly, new SmartParam("@user_id", CurrentEnv.user_id), new SmartParam("@name", componentName), new SmartParam("@enterprise_id", CurrentEnv.enterprise_id), new SmartParam("@practice_id", CurrentEnv.practice_id)))
                {
                    if (dt.Count == 0)
                    {
                        return string.Empty;
                    }

                    var bytes = dt[0]["data"].GetBytes();
                    if (bytes == null)
                    {
                        return string.Empty;
                    }

                    return Encoding.ASCII.GetString(bytes, 0, bytes.Length);
                }
            }
        }

        #region Private Method(s)

        /// <summary>
        /// Turns a template name into a display label. Each underscore becomes a space, and the
        /// character after it, like the first character, is upper-cased using the current culture.
        /// Example: chief_complaint_v2 gives Chief Complaint V2. A leading or trailing underscore
        /// leaves a space that Trim removes. A null name throws, because Length is read.
        /// </summary>
        public static string FormatTemplateName(string template)
        {
            var b = new StringBuilder();

            bool bIsFirstChar = true;
            for (int i = 0; i < template.Length; i++)
            {
                if (template[i] == '_')
                {
                    b.Append(' ');
                    bIsFirstChar = true;
                }
                else
                {
                    if (bIsFirstChar)
                    {
                        b.Append(template[i].ToString().ToUpper());
                        bIsFirstChar = false;
                    }
                    else
                    {
                        b.Append(template[i]);
                    }
                }
            }

            return b.ToString().Trim();
        }

        /// <summary>
        /// Builds a parenthesised condition that treats a date-text column as blank or still in the
        /// future: NULL, empty, 00000000, or after today as yyyyMMdd text (style 112).
        /// bIncludeToday turns &gt; into &gt;= so that today also counts. Example for
        /// pp.resolved_date with false: " (pp.resolved_date IS NULL OR pp.resolved_date = '' OR
        /// pp.resolved_date = '00000000' OR pp.resolved_date &gt; CONVERT(varchar, GETDATE(), 112)
        /// ) ". The leading and trailing spaces let callers append it directly after AND and before
        /// ORDER BY.
        /// </summary>
        private static string SQLIsBlankDateStatement(string Prefix, bool bIncludeToday)
        {
            StringBuilder sTemp = new StringBuilder(" (");

            sTemp.Append(Prefix);
            sTemp.Append(" IS NULL OR ");
            sTemp.Append(Prefix);
            sTemp.Append(" = '' OR ");
            sTemp.Append(Prefix);
            sTemp.Append(" = '00000000' OR ");
            sTemp.Append(Prefix);
            sTemp.Append(" >");

            if (bIncludeToday == true)
            {
                sTemp.Append("= ");
            }

            sTemp.Append(" CONVERT(varchar, GETDATE(), 112) ) ");

            return sTemp.ToString();
        }

        /// <summary>
        /// Accepts a non-empty name made only of letters, digits and underscores;
        /// char.IsLetterOrDigit also accepts non-ASCII letters and digits. Each method here that
        /// formats a table or column name into SQL checks it with this first.
        /// </summary>
        private static bool IsSqlIdentifier(string name)
        {
            return !string.IsNullOrEmpty(name) && name.All(ch => char.IsLetterOrDigit(ch) || ch == '_');
        }

        #endregion

        #region EHR Alerts

        /// <summary>
        /// Returns upper-cased alert type ids mapped to their descriptions, in order_nbr order,
        /// skipping types whose description starts with Patient Reg. An All entry is added before
        /// them. Dictionary.Add throws ArgumentException if two ids are equal after upper-casing.
        /// </summary>
        static Dictionary<string, string> GetAlertMasterTypes()
        {
            var data = new Dictionary<string, string>()
                       {
                           { System.Guid.Empty.ToString(), "All" }
                       };

            using (var con = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var selectAlerts = "select alerttype_id,alerttype_description from ehr_alerttypes_mstr where alerttype_description not like 'Patient Reg%' order by order_nbr";
                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("@practice_id", CurrentEnv.practice_id));

                using (var dt = new SmartDataTable(selectAlerts, con, parms.ToArray()))
                {
                    foreach (var dr in dt)
                    {
                        // Columns are read by position: 0 is alerttype_id and 1 is
                        // alerttype_description.
                        data.Add(dr[0].GetString().ToUpper(), dr[1].GetString());
                    }
                }
            }

            return data;

        }
        /// <summary>
        /// Builds one AlertType for each entry from GetAlertMasterTypes, including All. Each
        /// carries its messages from ehr_alerts_mstr with practice_id 0000 or the current practice,
        /// ordered by description. Deleted messages are not filtered out; their delete_ind is
        /// carried in Delete_Ind. Each type gets its own connection and query, and types appear in
        /// the dictionary's enumeration order.
        /// </summary>
        public static List<AlertType> GetAlerts()
        {
            var data = new List<AlertType>();
            var types = GetAlertMasterTypes();

            foreach (var item in types)
            {
                var alertData = new AlertType();
                alertData.Id = item.Key;
                alertData.Description = item.Value;

                using (var con = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    var selectAlertMessages = "select message_id,description, practice_id, code, code_system, delete_ind from ehr_alerts_mstr eam where alerttype_id = p_AlertTypeID and (eam.practice_id = '0000' or eam.practice_id = @practice_id) order by description";
                    var parms = new List<SmartParam>();
                    parms.Add(new SmartParam("@practice_id", CurrentEnv.practice_id));
                    parms.Add(new SmartParam("p_AlertTypeID", alertData.Id));

                    using (var dt = new SmartDataTable(selectAlertMessages, con, parms.ToArray()))
                    {
                        var messageList = new List<AlertMessages>();

                        foreach (var row in dt)
                        {
                            var message = new AlertMessages();
                            // Message ids are upper-cased, matching how the type ids are stored in
                            // the dictionary.
                            message.Id = row[0].GetString().ToUpper();
                            message.AlertTypeID = alertData.Id;
                            message.Description = row[1].GetString();
                            message.PracticeId = row[2].GetString();
                            message.Code = row[3].GetString();
                            message.Code_System = row[4].GetString();
                            message.Delete_Ind = row[5].GetString();

                            messageList.Add(message);
                        }
                        alertData.Messages = messageList;
                        data.Add(alertData);
                    }

                    parms.Clear();
                }
            }

            return data;
        }

        /// <summary>
        /// Reads enable_alerts_ind from sys_info and returns true when it equals Y, ignoring case.
        /// With several rows the last one decides; with no rows the result is false.
        /// </summary>
        public static bool IsAlertsEnabled()
        {
            var ColumnName = "enable_alerts_ind";
            var Auth = false;

            var sqlText = "SELECT enable_alerts_ind FROM sys_info";

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance.Name))
            {
                using (var dt = new SmartDataTable(sqlText, db, new SmartParam("@column_name", ColumnName)))
                {
                    foreach (var drow in dt)
                    {
                        Auth = string.Compare(drow[0].GetString(), "Y", StringComparison.OrdinalIgnoreCase) == 0;
                    }
                }
            }
            return Auth;
        }

        /// <summary>
        /// Flattens patient alerts into (source description, message description) pairs. EHR alerts
        /// come first. When showepmalerts is true, EPM and system alerts follow, each wrapped in an
        /// EHRAlertModel to get its descriptions.
        /// </summary>
        [Table ("patient_alerts_ehr")]
        public static List<Tuple<string, string>> GetPatientAlertsData(string personId, bool showepmalerts = false)
        {
            var alertDataList = new List<Tuple<string, string>>();

            var ehralerts = GetPatientAlerts(personId);
            foreach (var alert in ehralerts)
            {
                alertDataList.Add(Tuple.Create(alert.SourceDescription, alert.MessageDescription));
            }

            
            if (showepmalerts)
            {
                var epmalerts = GetEPMAlerts(personId);
                foreach (var alert in epmalerts)
                {
                    var ehrAlert = new EHRAlertModel(alert);
                    alertDataList.Add(Tuple.Create(ehrAlert.SourceDescription, ehrAlert.MessageDescription));
                }
            }
  

            return alertDataList;
        }

        /// <summary>
        /// Returns non-deleted EHR alerts for the person in the current practice, ordered by type
        /// description and then master description. The acknowledgement audit table is left-joined,
        /// so an alert with several audit rows appears once per audit row, and an alert with none
        /// has a null Acknowledgement_ByID.
        /// </summary>
        [Table("patient_alerts_ehr")]
        public static List<EHRAlert> GetPatientAlerts(string personId)
        {
            var alertList = new List<EHRAlert>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // the description falls back to user_description when the alert has no master description
                var sql = "SELECT etm.alerttype_description, etm.alerttype_id, pae.message_id, case when eam.description is NULL then pae.user_description else eam.description end as 'description', comment, pae.alert_id, flag_ind, disruptive_ind, pae.delete_ind, pae.acknowledge_by, paea.created_by as 'Acknowledgement_By' FROM patient_alerts_ehr pae left outer join ehr_alerts_mstr eam on (eam.message_id = pae.message_id and eam.alerttype_id = pae.source_type) inner join ehr_alerttypes_mstr etm on etm.alerttype_id = pae.source_type left outer join patient_alerts_ehr_audit paea on pae.alert_id = paea.alert_id WHERE pae.practice_id = @practice_id AND pae.person_id =  @person_id AND pae.delete_ind = 'N' order by etm.alerttype_description,eam.description";

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("@practice_id", CurrentEnv.practice_id));
                parms.Add(new SmartParam("@person_id", personId));

                using (var dt = new SmartDataTable(sql, db, parms.ToArray()))
                {
                    foreach (var drow in dt)
                    {
                        var i = new EHRAlert();
                        i.Comment = drow["comment"].ToString();
                        i.MessageDescription = drow["description"].GetString();
                        i.SourceTypeID = drow["alerttype_id"].GetString();
                        i.SourceDescription = drow["alerttype_description"].GetString();
                        i.AlertId = drow["alert_id"].GetString();
                        i.MessageTypeID = drow["message_id"].GetString();
                        i.Flag_Ind = drow["flag_ind"].GetString();
                        i.Disruptive_Ind = drow["disruptive_ind"].GetString();
                        i.Delete_Ind = drow["delete_ind"].GetString();
                        i.Acknowledge_By = drow["acknowledge_by"].GetString();
                        // A null audit creator stays null instead of going through GetInt32Safe,
                        // so an alert with no audit row can be told apart from one that has a
                        // value.
                        if (drow["Acknowledgement_By"].IsNull)
                        {
                            i.Acknowledgement_ByID = null;
                        }
                        else
                        {
                            i.Acknowledgement_ByID = drow["Acknowledgement_By"].GetInt32Safe();
                        }
                        alertList.Add(i);
                    }
                }

                parms.Clear();
            }

            return alertList;
        }

        /// <summary>
        /// Records an acknowledgement by inserting a patient_alerts_ehr_audit row with a new GUID,
        /// the alert id, and the current user as creator and modifier. GetPatientAlerts reads this
        /// row's created_by back as Acknowledgement_ByID. Returns the number of rows affected. Any
        /// failure is rethrown with the alert id in the message and the original as the inner
        /// exception.
        /// </summary>
        public static int AcknowledgeAlert(string alertid)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var pParams = new List<SmartParam>();
                var auditid = Guid.NewGuid().ToString();
                pParams.Add(new SmartParam("p_AlertId", alertid));
                pParams.Add(new SmartParam("p_AuditID", auditid));
                pParams.Add(new SmartParam("p_ModifiedBy", CurrentEnv.user_id));
                pParams.Add(new SmartParam("p_CreatedBy", CurrentEnv.user_id));
                try
                {
                    return db.ExecuteNonQuery("insert into patient_alerts_ehr_audit (audit_id, alert_id, created_by, modified_by) VALUES (p_AuditID,p_AlertId,p_CreatedBy,p_ModifiedBy)", pParams.ToArray());
                }
                catch (Exception Exc)
                {
                    throw new Exception("Failed to update audit [" + alertid + "].", Exc);
                }
            }
        }

        /// <summary>
        /// Collects EPM patient_alerts for the current practice whose source is either the person
        /// or the account whose guarantor matches the patient's guarantor. Deleted rows are
        /// excluded, and only rows expiring today or later, or with no expiration, are kept. The
        /// list is then passed to GetEPMSystemAlerts, which appends session alerts and returns the
        /// same list.
        /// </summary>
        public static List<EHRAlert> GetEPMAlerts(string personId)
        {
            var alertList = new List<EHRAlert>();

            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var date = DateAndTime.Now;
                // Today is passed as yyyyMMdd text and compared with expiration_date as text, so
                // an alert expiring today is still included.
                var dStrToday = date.ToString("yyyyMMdd");
                var sqlStatement1 = "select source_type, subject, description, alert_id, expiration_date from patient_alerts pa WHERE pa.practice_id = @practice_id " +
                "AND (pa.source_id = (select ac.acct_id from patient pt, accounts AC where pt.practice_id = @practice_id AND pt.person_id = @person_id " +
                      "AND ac.practice_ID = pt.practice_ID AND ac.guar_id = pt.guar_id " +
                      "AND ac.guar_type = pt.guar_type) OR pa.source_id = @person_id) AND (pa.delete_ind <> 'Y' OR pa.delete_ind IS NULL) " +
                      "AND (pa.expiration_date >= @date OR pa.expiration_date is null or pa.expiration_date = '')";

                var pParams3 = new List<SmartParam>();
                pParams3.Add(new SmartParam("@practice_id", CurrentEnv.practice_id));
                pParams3.Add(new SmartParam("@person_id", personId));
                pParams3.Add(new SmartParam("@date", dStrToday));

                using (var dt = new SmartDataTable(sqlStatement1, db, pParams3.ToArray()))
                {
                    foreach (var drow in dt)
                    {
                        var i = new EHRAlert();
                        i.Comment = drow["description"].ToString();
                        // In this mapping, subject becomes the message description and description
                        // becomes the comment.
                        i.MessageDescription = drow["subject"].GetString();
                        i.SourceTypeID = drow["source_type"].GetString();
                        i.AlertId = drow["alert_id"].GetString();
                        alertList.Add(i);
                    }
                }
            }
            return GetEPMSystemAlerts(alertList, personId);
        }

        /// <summary>
        /// Creates the EPM component objects around one shared misc object and one database object,
        /// sets up the database environment for the current user and practice, and runs
        /// ng_get_alert_msgs for the person. Each returned row is appended to myList, which is
        /// changed in place and also returned.
        /// </summary>
        static List<EHRAlert> GetEPMSystemAlerts(List<EHRAlert> myList, string personId)
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                //add all the session related alerts
                var mymisc = new MITAREXMisc();
                var mydb = new NGEPMCDB();
                var sigEvents = new MITAREXSigEvents();
                var activeStation = new MITAREXActiveStation(mymisc, mydb);
                new MITAREXSessionAlerts(mymisc, mydb, sigEvents, activeStation);
                new MITAREXApp();
                mymisc.IniFileName = "NGConfig.ini";
                mymisc.User = CurrentEnv.user_id;
                mymisc.PracticeID = CurrentEnv.practice_id;
                mydb.MMMisc = mymisc;
                // DBInitEnvironment runs after mymisc has its config file name, user and practice
                // and has been attached to mydb. GetPracticePref below reads from the object set
                // up here.
                mydb.DBInitEnvironment(null, false);
                var date1 = DateAndTime.Now;
                var today1 = date1.ToString("yyyyMMdd");
                var spName = "ng_get_alert_msgs";

                var pParams2 = new List<SmartParam>();
                pParams2.Add(new SmartParam("pi_practice_id", CurrentEnv.practice_id));
                pParams2.Add(new SmartParam("pi_src_person_id", personId));
                pParams2.Add(new SmartParam("pi_today", today1));
                pParams2.Add(new SmartParam("pi_view_ind", "C"));
                // The resource-scheduling practice preference, defaulting to false, is sent as Y
                // or N.
                pParams2.Add(new SmartParam("pi_reference_scheduling_ind", (bool)mydb.GetPracticePref(PreferenceKeyID.PF_CHK_RESOURCE_SCHEDULING, false) ? "Y" : "N"));
                pParams2.Add(new SmartParam("pi_enterprise_id", CurrentEnv.enterprise_id));
                pParams2.Add(new SmartParam("pi_user_id", string.Empty)); // this is the simple patient info screen. Task and notice boards are not displayed.

                using (var dt = new SmartDataTable(spName, db, pParams2.ToArray()))
                {
                    foreach (var drow in dt)
                    {
                        var i = new EHRAlert();
                        i.MessageDescription = drow["alertmessage"].ToString();
                        i.SourceTypeID = drow["msg_type"].GetString();
                        // System alert rows get a new GUID on every call, so their AlertId changes
                        // between calls and matches no stored alert.
                        i.AlertId = System.Guid.NewGuid().ToString();
                        myList.Add(i);
                    }
                }
            }

            return myList;
        }

        /// <summary>
        /// For the encounter, sets chk_alerts_data_present to 1 in master_im_ if a row exists.
        /// Otherwise it inserts a row for the current enterprise, practice and user with that flag
        /// set. Returns the number of rows affected; failures are rethrown with a fixed message.
        /// </summary>
        static int Update_MasterIM(string personId, string encounterId)
        {
            using (var conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var updateText = "IF EXISTS (SELECT 1 FROM master_im_ WITH(NOLOCK) WHERE enc_id = P_encID) BEGIN UPDATE master_im_ SET chk_alerts_data_present = '1' WHERE enc_id = P_encID END ELSE INSERT INTO master_im_ (enterprise_id, practice_id, person_id, enc_id, created_by, create_timestamp, modified_by, modify_timestamp, chk_alerts_data_present) VALUES (P_enterprise_id, P_practice_id, P_person_id, P_encID, P_user_id, GETDATE(), P_user_id, GETDATE(), '1')";

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("P_encID", encounterId));
                parms.Add(new SmartParam("P_practice_id", CurrentEnv.practice_id));
                parms.Add(new SmartParam("P_enterprise_id", CurrentEnv.enterprise_id));
                parms.Add(new SmartParam("P_person_id", personId));
                parms.Add(new SmartParam("P_user_id", CurrentEnv.user_id));

                try
                {
                    return conn.ExecuteNonQuery(updateText, parms.ToArray());
                }
                catch(Exception Exc)
                {
                    throw new Exception("Failed to update patient alert indicator.", Exc);
                }
            }
        }

        /// <summary>
        /// Runs ngkbm_update_patient_alerts for the person in the current enterprise and practice
        /// and returns what ExecuteStoredProcedure returns. Failures are rethrown wrapped in a new
        /// exception.
        /// </summary>
        static int UpdatePatientAlert_Indicator(string personId)
        {
            using (var conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var updateText = "ngkbm_update_patient_alerts";

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("enterprise_id", CurrentEnv.enterprise_id));
                parms.Add(new SmartParam("practice_id", CurrentEnv.practice_id));
                parms.Add(new SmartParam("person_id", personId));
                parms.Add(new SmartParam("user_id", CurrentEnv.user_id));

                try
                {
                    return conn.ExecuteStoredProcedure(updateText, parms.ToArray());
                }
                catch (Exception Exc)
                {
                    throw new Exception("Failed to update patient alert indicator.", Exc);
                }
            }
        }

        /// <summary>
        /// Calls ngkbm_alert_sync for the person and encounter, passing the lower-cased operation
        /// as the action along with four BIT output parameters. The outputs are not read here; only
        /// the call's return value is passed back.
        /// </summary>
        static int SyncAlerts(string personId, string encounterid, string operation)
        {
            using (var conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var updateText = "ngkbm_alert_sync";

                var parms = new List<SmartParam>();
                parms.Add(new SmartParam("enterprise_id", CurrentEnv.enterprise_id));
                parms.Add(new SmartParam("practice_id", CurrentEnv.practice_id));
                parms.Add(new SmartParam("person_id", personId));
                parms.Add(new SmartParam("enc_id", encounterid));
                parms.Add(new SmartParam("encounter_date", "20140313"));
                parms.Add(new SmartParam("user_id", CurrentEnv.UserInfo.user_id));
                parms.Add(new SmartParam("user_name", CurrentEnv.UserInfo.user_name));
                parms.Add(new SmartParam("action", operation.ToLower()));
                parms.Add(new SmartParam("alert", "Terminally ill"));
                parms.Add(new SmartParam("core", GalraNo.Data.DBCommand.DbDataTypes.BIT, ParameterDirection.Output));
                parms.Add(new SmartParam("card", GalraNo.Data.DBCommand.DbDataTypes.BIT, ParameterDirection.Output));
                parms.Add(new SmartParam("oph ", GalraNo.Data.DBCommand.DbDataTypes.BIT, ParameterDirection.Output));
                parms.Add(new SmartParam("result ", GalraNo.Data.DBCommand.DbDataTypes.BIT, ParameterDirection.Output));
                
                try
                {
                    return conn.ExecuteStoredProcedure(updateText, parms.ToArray());
                }
                catch (Exception Exc)
                {
                    throw new Exception("Failed to sync alerts.", Exc);
                }
            }
        }

        // records a history copy of the alert after it was inserted, updated or deleted
        static int AddAlertHistory(EHRAlert myAlert, string personId)
        {
            // Sequence numbers run per alert: the next one is the current maximum plus one, or 1
            // for an alert with no history. Example: existing seq_num values 1 and 2 give 3. The
            // read and the insert are separate statements on the same connection.
            using (var conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var pParams = new List<SmartParam>();
                var seqNum = 1;
                pParams.Add(new SmartParam("p_AlertId", myAlert.AlertId));
                using (var dt = new SmartDataReader("SELECT ISNULL(MAX(seq_num), 0) + 1 from patient_alerts_ehr_history WHERE alert_id = p_AlertId", conn, pParams.ToArray()))
                {
                    if (dt.Read())
                    {
                        seqNum = dt[0].GetInt32();
                    }
                }

                // pParams already holds p_AlertId from the sequence query, so the insert reuses it
                // and only the remaining values are appended.
                pParams.Add(new SmartParam("p_SeqNum", seqNum));
                pParams.Add(new SmartParam("p_PracticeId", CurrentEnv.practice_id));
                pParams.Add(new SmartParam("p_PersonId", personId));
                pParams.Add(new SmartParam("p_SourceType", myAlert.SourceTypeID));
                pParams.Add(new SmartParam("p_MessageId", myAlert.MessageTypeID));
                pParams.Add(new SmartParam("p_Description", myAlert.MessageDescription));

                // A null comment is replaced with an empty string on the caller's EHRAlert object
                // itself, so the change is still visible after this method returns.
                if (string.IsNullOrEmpty(myAlert.Comment))
                {
                    myAlert.Comment = string.Empty;
                }

                pParams.Add(new SmartParam("p_Comment", myAlert.Comment));
                pParams.Add(new SmartParam("p_FlagInd", myAlert.Flag_Ind));
                pParams.Add(new SmartParam("p_DeleteInd", myAlert.Delete_Ind));
                pParams.Add(new SmartParam("p_DisruptiveInd", myAlert.Disruptive_Ind));
                pParams.Add(new SmartParam("p_AcknowledgeBy", myAlert.Acknowledge_By));
                pParams.Add(new SmartParam("p_CreatedBy", CurrentEnv.user_id));
                pParams.Add(new SmartParam("p_ModifiedBy", CurrentEnv.user_id));

                try
                {
                    // Every history value except the timestamps comes from the passed object and
                    // CurrentEnv, not from the stored alert row, so the history records what the
                    // caller holds.
                    var rows = conn.ExecuteNonQuery("INSERT INTO patient_alerts_ehr_history (" +
                        " practice_id" +
                        ", alert_id" +
                        ", seq_num" +
                        ", source_type" +
                        ", person_id" +
                        ", message_id" +
                        ", message" +
                        ", comment" +
                        ", flag_ind" +
                        ", delete_ind" +
                        ", disruptive_ind" +
                        ", acknowledge_by" +
                        ", created_by" +
                        ", modified_by" +
                        ", create_timestamp" +
                        ", modify_timestamp" +
                        ") VALUES( p_PracticeId" +
                        ", p_AlertId" +
                        ", p_SeqNum" +
                        ", p_SourceType" +
                        ", p_PersonId" +
                        ", p_MessageId," +
                        " p_Description" +
                        ", p_Comment" +
                        ", p_FlagInd" +
                        ", p_DeleteInd" +
                        ", p_DisruptiveInd" +
                        ", p_AcknowledgeBy" +
                        ", p_CreatedBy" +
                        ", p_ModifiedBy" +
                        ", {fn Now()}" +
                        ", {fn Now()}" +
                        ")", pParams.ToArray());

                    return rows;
                }
                catch (Exception Exc)
                {
                    throw new Exception("Failed to insert problem history [" + myAlert.MessageDescription + "] into database.", Exc);
                }
            }
        }

        /// <summary>
        /// Inserts a patient_alerts_ehr row built from the alert, the current practice and user,
        /// and the person. A history row is then written if the insert affected any row.
        /// </summary>
        public static int AddAlert(EHRAlert myAlert, string userId, string personId, string encounterid)
        {
            var commandText = new StringBuilder();

            using (var conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var pParams = new List<SmartParam>();

                commandText.Append("INSERT INTO patient_alerts_ehr ( alert_id, practice_id, person_id, comment, delete_ind, source_type, created_by, create_timestamp, modified_by, modify_timestamp, create_timestamp_tz, modify_timestamp_tz, message_id, flag_ind, disruptive_ind, acknowledge_by, code, code_system, subtype_id");
                // user_description is added to both the column list and the value list only for
                // user-defined alerts. These two IsUserDefined checks and the p_Description
                // parameter below must stay in step, or the column and value counts will not
                // match.
                if (myAlert.IsUserDefined)
                {
                    commandText.Append(",user_description) ");
                }
                else
                {
                    commandText.Append(") ");
                }

                commandText.Append("VALUES ( p_AlertId" +
                                            ", p_PracticeId" +
                                            ", p_PersonId" +
                                            ", p_Comment" +
                                            ", p_Deleted" +
                                            ", p_source" +
                                            ", p_CreatedBy" +
                                            ", {fn Now()}" +
                                            ", p_ModifiedBy" +
                                            ", {fn Now()}" +
                                            ", p_CreateTimeStampTimezone" +
                                            ", p_ModifyTimeStampTimezone" +
                                            ", p_MessageId" +
                                            ", p_FlagInd" +
                                            ", p_DisruptiveInd" +
                                            ", p_AcknowledgeBy" +
                                            ", p_Code" +
                                            ", p_System" +
                                            ", p_SubTypeID");
                if (myAlert.IsUserDefined)
                {
                    commandText.Append(",p_Description)");
                }
                else
                {
                    commandText.Append(")");
                }

                pParams.Add(new SmartParam("p_AlertId", myAlert.AlertId));
                pParams.Add(new SmartParam("p_PracticeId", CurrentEnv.practice_id));
                pParams.Add(new SmartParam("p_PersonId", personId));
                pParams.Add(new SmartParam("p_Comment", myAlert.Comment));
                pParams.Add(new SmartParam("p_Deleted", myAlert.Delete_Ind));
                pParams.Add(new SmartParam("p_CreatedBy", CurrentEnv.user_id));
                pParams.Add(new SmartParam("p_ModifiedBy", CurrentEnv.user_id));
                pParams.Add(new SmartParam("p_source", myAlert.SourceTypeID));
                // Both timezone columns are written as empty strings.
                pParams.Add(new SmartParam("p_CreateTimeStampTimezone", string.Empty));
                pParams.Add(new SmartParam("p_ModifyTimeStampTimezone", string.Empty));
                pParams.Add(new SmartParam("p_MessageId", myAlert.MessageTypeID));
                pParams.Add(new SmartParam("p_FlagInd", myAlert.Flag_Ind));
                pParams.Add(new SmartParam("p_DisruptiveInd", myAlert.Disruptive_Ind));
                pParams.Add(new SmartParam("p_AcknowledgeBy", myAlert.Acknowledge_By));
                pParams.Add(new SmartParam("p_Code", myAlert.Code));
                pParams.Add(new SmartParam("p_System", myAlert.CodeSystem));
                if (myAlert.IsUserDefined)
                {
                    pParams.Add(new SmartParam("p_Description", myAlert.MessageDescription));
                }

                // Four specific message ids get one fixed subtype id. Every other alert gets a
                // typed NULL uniqueidentifier, so the parameter still matches the column type.
                if (myAlert.MessageTypeID == "5E554F3C-F468-4260-B902-61A291C7DAAA" || myAlert.MessageTypeID == "1B0AE3BA-6C99-4F0E-B778-2162B55C25DA" || myAlert.MessageTypeID == "C7C9DDDA-F1F6-4B65-BE49-E971573628E0" || myAlert.MessageTypeID == "8473C9C7-355A-41C4-A813-986F10AF3AB3")
                {
                    pParams.Add(new SmartParam("p_SubTypeID", "F2E0FD35-6E81-4089-AD7F-CBC72A616B38"));
                }
                else
                {
                    pParams.Add(new SmartParam("p_SubTypeID", DBNull.Value, GalraNo.Data.DBCommand.DbDataTypes.UNIQUEIDENTIFIER, ParameterDirection.Input));
                }

                try
                {
                    // If AddAlertHistory throws, the alert row has already been inserted. Its
                    // exception is caught below and wrapped a second time as an insert failure.
                    var rows = conn.ExecuteNonQuery(commandText.ToString(), pParams.ToArray());
                    if (rows > 0)
                    {
                        AddAlertHistory(myAlert, personId);
                    }

                    return rows;
                }
                catch (Exception Exc)
                {
                    throw new Exception("Failed to insert patient alert [" + myAlert.MessageDescription + "] into database.", Exc);
                }
            }
        }

        /// <summary>
        /// Inserts a message into ehr_alerts_mstr for the current enterprise and practice, using
        /// the caller's message id, type, description and delete flag. Returns the number of rows
        /// affected; failures are wrapped with the description.
        /// </summary>
        public static int AddPracticeAlert(AlertMessages alertmsg)
        {
            using (var conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var pParams = new List<SmartParam>();

                pParams.Add(new SmartParam("p_MessageId", alertmsg.Id));
                pParams.Add(new SmartParam("p_PracticeId", CurrentEnv.practice_id));
                pParams.Add(new SmartParam("p_EnterpriseId", CurrentEnv.enterprise_id));
                pParams.Add(new SmartParam("p_Description", alertmsg.Description));
                pParams.Add(new SmartParam("p_Deleted", alertmsg.Delete_Ind));
                pParams.Add(new SmartParam("p_CreatedBy", CurrentEnv.user_id));
                pParams.Add(new SmartParam("p_ModifiedBy", CurrentEnv.user_id));
                pParams.Add(new SmartParam("p_AlertTypeId", alertmsg.AlertTypeID));
                pParams.Add(new SmartParam("p_CreateTimeStampTimezone", string.Empty));
                pParams.Add(new SmartParam("p_ModifyTimeStampTimezone", string.Empty));
                try
                {
                    return conn.ExecuteNonQuery("INSERT INTO ehr_alerts_mstr ( enterprise_id, practice_id, alerttype_id, message_id, description, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by) VALUES (p_EnterpriseId,p_PracticeId,p_AlertTypeId,p_MessageId,p_Description,p_Deleted,getdate(),p_CreatedBy,getdate(),p_ModifiedBy)", pParams.ToArray());
                }
                catch (Exception Exc)
                {
                    throw new Exception("Failed to insert practice alert [" + alertmsg.Description + "] into database.", Exc);
                }
            }
        }

        /// <summary>
        /// Updates the description, type and modifier of the ehr_alerts_mstr row matched by
        /// message_id alone, so the row's practice is not checked.
        /// </summary>
        public static int UpdatePracticeAlert(AlertMessages alertmsg)
        {
            using (var conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var pParams = new List<SmartParam>();

                pParams.Add(new SmartParam("p_MessageId", alertmsg.Id));
                pParams.Add(new SmartParam("p_Description", alertmsg.Description));
                pParams.Add(new SmartParam("p_ModifiedBy", CurrentEnv.user_id));
                pParams.Add(new SmartParam("p_AlertTypeId", alertmsg.AlertTypeID));
                
                try
                {
                    return conn.ExecuteNonQuery("update ehr_alerts_mstr set description = p_Description, alerttype_id = p_AlertTypeId, modified_by = p_ModifiedBy, modify_timestamp = getdate() where message_id = p_MessageId", pParams.ToArray());
                }
                catch (Exception Exc)
                {
                    throw new Exception("Failed to update practice alert [" + alertmsg.Description + "] into database.", Exc);
                }
            }
        }

        /// <summary>
        /// Soft-deletes the message by setting delete_ind to Y. GetAlerts still returns it,
        /// carrying that flag.
        /// </summary>
        public static int DeletePracticeAlert(AlertMessages alertmsg)
        {
            using (var conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var pParams = new List<SmartParam>();

                pParams.Add(new SmartParam("p_AlertMsgId", alertmsg.Id));
                pParams.Add(new SmartParam("p_ModifiedBy", CurrentEnv.user_id));

                try
                {
                    return conn.ExecuteNonQuery("update ehr_alerts_mstr set delete_ind = 'Y',modify_timestamp = getdate(),modified_by = p_ModifiedBy where message_id = p_AlertMsgId", pParams.ToArray());
                }
                catch (Exception Exc)
                {
                    throw new Exception("Failed to delete practice alert [" + alertmsg.Description + "] from database.", Exc);
                }
            }
        }

        /// <summary>
        /// Soft-deletes the patient alert by setting delete_ind to Y, which removes it from
        /// GetPatientAlerts, and records history only when a row changed. The history row copies
        /// the Delete_Ind of the passed object, which this method does not change.
        /// </summary>
        public static int DeleteAlert(EHRAlert alert, string personId)
        {
            using (var conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var pParams = new List<SmartParam>();

                pParams.Add(new SmartParam("p_AlertId", alert.AlertId));
                
                try
                {
                    var rows = conn.ExecuteNonQuery("update patient_alerts_ehr set delete_ind = 'Y' where alert_id = p_AlertId", pParams.ToArray());

                    if (rows > 0)
                    {
                        AddAlertHistory(alert, personId);
                    }

                    return rows;
                }
                catch (Exception Exc)
                {
                    throw new Exception("Failed to delete problem [" + alert.MessageDescription + "] from database.", Exc);
                }
            }
        }

        /// <summary>
        /// Updates the alert's comment, flag, disruptive and acknowledge_by values, with the
        /// current user as modifier, then records history from the passed object when a row
        /// changed. The description, type and delete flag are left unchanged.
        /// </summary>
        public static int UpdateAlert(EHRAlert updatedAlert, string personId)
        {
            using (var conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var pParams = new List<SmartParam>();

                pParams.Add(new SmartParam("p_AlertId", updatedAlert.AlertId));
                pParams.Add(new SmartParam("p_Comment", updatedAlert.Comment));
                pParams.Add(new SmartParam("p_ModifiedBy", CurrentEnv.user_id));
                pParams.Add(new SmartParam("p_FlagInd", updatedAlert.Flag_Ind));
                pParams.Add(new SmartParam("p_DisruptiveInd", updatedAlert.Disruptive_Ind));
                pParams.Add(new SmartParam("p_AcknowledgementBy", updatedAlert.Acknowledge_By));

                try
                {
                    var rows = conn.ExecuteNonQuery("update patient_alerts_ehr set comment = p_Comment, modify_timestamp = getdate(), modified_by = p_ModifiedBy, flag_ind = p_FlagInd, disruptive_ind = p_DisruptiveInd, acknowledge_by = p_AcknowledgementBy where alert_id = p_AlertId", pParams.ToArray());
                    
                    if (rows > 0)
                    {
                        AddAlertHistory(updatedAlert, personId);
                    }

                    return rows;
                }
                catch (Exception Exc)
                {
                    throw new Exception("Failed to update alert [" + updatedAlert.MessageDescription + "].", Exc);
                }
            }
        }
        #endregion
    }
}
