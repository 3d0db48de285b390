/*
 * Reads and writes patient encounter rows, plus the charges, transactions, approval tasks and
 * rental data tied to them, using SQL text and stored procedures on a DatabaseClient. Every public
 * method follows one pattern. When no client was injected, it opens a short-lived DatabaseClient
 * from GalraNo.Core.InstanceMgr.ProcessInstance inside a using block; otherwise it runs on the
 * injected client and leaves that client's lifetime to the caller. Encounter reads build a SELECT
 * in Read or ReadWithEncounterPayer, stream the rows through ExecuteRead and map each one with
 * FromReader. Writes cover the full encounter row, single indicator columns, a closing routine
 * that updates the encounter, its charges and its posted transactions in order, and creation
 * through a stored procedure that reports failure in its result object instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;
using System.Data;
using DbDataTypes = GalraNo.Data.DBCommand.DbDataTypes;

namespace GalraNo.DataAccess.FinancialTransaction
{    
    /// <summary>
    /// Data access for a single encounter table and its related billing rows. The only state is the
    /// optional injected client, so an instance built with the parameterless constructor holds
    /// nothing and every call stands alone.
    /// </summary>
    public class PatientEncounterDataAccess: IPatientEncounterDataAccess
    {
        /// <summary>
        /// Stays null when the parameterless constructor is used, and then every method opens and
        /// disposes its own client per call. When it is set, all calls run on this one object; the
        /// class never disposes it and never begins a transaction on it, so any transaction around
        /// these calls belongs to whoever supplied it.
        /// </summary>
        private DatabaseClient _dbClient;      
        
        /// <summary>
        /// Leaves _dbClient null, which sends every method down its self-managed client branch.
        /// </summary>
        public PatientEncounterDataAccess()
        {
        }

        /// <summary>
        /// Keeps the caller's client by reference. The caller keeps ownership and must keep it open
        /// for as long as this instance is used, because no method here checks whether it is still
        /// usable.
        /// </summary>
        public PatientEncounterDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }

        /// <summary>
        /// Narrows the shared Read query to one enc_id. It returns null through FirstOrDefault when
        /// no row matches, and EncounterRentalUnitsLeftCount depends on that null. Because Read
        /// selects a null encounter_payer_id, EncounterPayerId on the result is always null here.
        /// </summary>
        public PatientEncounterData Get(Guid encounterId)
        {
            return Read("enc_id=@EncounterId", new SmartParam("@EncounterId", encounterId)).FirstOrDefault();
        }

        /// <summary>
        /// The filter is qualified as e.enc_id because the joined encounter_payer table also has an
        /// enc_id column, so a bare name would be ambiguous. The payer id comes from the join.
        /// FirstOrDefault gives null when no row passes both this filter and the query's cob=1
        /// condition.
        /// </summary>
        public PatientEncounterData GetWithEncounterPayer(Guid encounterId)
        {
            return ReadWithEncounterPayer("e.enc_id=@EncounterId", new SmartParam("@EncounterId", encounterId)).FirstOrDefault();
        }

        /// <summary>
        /// An empty where string makes Read skip the WHERE clause, so every patient_encounter row
        /// is mapped and held in one in-memory list before returning.
        /// </summary>
        public IEnumerable<PatientEncounterData> GetAll()
        {
            return Read(String.Empty);
        }

        /// <summary>
        /// Looks up only the enterprise_id column of one encounter instead of loading the whole row
        /// through Get.
        /// </summary>
        public string GetEnterpriseIdFromPatientEncounter(Guid encounterId)
        {
            // Starting from an empty string means an unknown encounter id returns "" rather than
            // null, so callers must test for empty text.
            string enterpriseId = string.Empty;
            string sql = @"select enterprise_id from patient_encounter where enc_id = @EncounterId";

            // A null _dbClient means this instance owns no connection, so a client is created and
            // disposed around the single read. The else branch runs the identical reader on the
            // shared client.
            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    using (var reader = new SmartDataReader(sql, client, new SmartParam("@EncounterId", encounterId)))
                    {
                        // The read happens at most once, so only the first matching row is used.
                        // enc_id is expected to identify a single encounter.
                        if (reader.Read())
                        {
                            // ToString is applied to the raw column value, so the id comes back as
                            // plain text whatever the column type is.
                            enterpriseId = reader["enterprise_id"].ToString();
                        }
                    }
                }
            }
            else
            {
                using (var reader = new SmartDataReader(sql,_dbClient, new SmartParam("@EncounterId", encounterId)))
                {
                    if (reader.Read())
                    {
                        enterpriseId = reader["enterprise_id"].ToString();
                    }
                }
            }
            return enterpriseId;
        }

        /// <summary>
        /// Returns true when the encounter has at least one linked approval task in the given
        /// practice whose task_mstr row is not at status 2 and is not flagged deleted. The result
        /// comes from a scalar query whose value must equal 1.
        /// </summary>
        public bool DoEncounterTasksAwaitingApprovalExist(Guid encounterId, string practiceId)
        {
            // NOLOCK on both tables reads without taking shared locks, so the check can see
            // uncommitted task changes. The join matches on practice_id as well as task_id, so a
            // task id reused in another practice is ignored.
            string sql = @"select 1
                                    from task_enc_approval_xref tx (NOLOCK) 
                                    INNER JOIN task_mstr tm (NOLOCK) 
                                        ON tx.task_id = tm.task_id 
                                            AND tx.practice_id = tm.practice_id 
                                    where tx.practice_id = @PracticeId
                                        and tx.enc_id = @EncounterId
                                        and tm.task_status != 2
                                        and tm.delete_ind != 'Y'
                                    ";
            List<SmartParam> sp = new List<SmartParam>();

            // The parameters are typed explicitly, a Guid for the encounter and a VarChar for the
            // practice code, instead of letting SmartParam infer them.
            sp.Add(new SmartParam("@EncounterId", encounterId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@PracticeId", practiceId, DbDataTypes.VarChar, ParameterDirection.Input));            

            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    // The scalar result is cast to decimal before comparing it with 1; the
                    // conditional only restates that comparison as true or false. The client is
                    // disposed as soon as the value is returned.
                    return ((1 == (decimal)client.ExecuteScalar(sql, sp.ToArray())) ? true : false);
                }
            }
            else
            {
                // This is the same scalar check run on the injected client, which stays open
                // afterwards.
                return ((1 == (decimal)_dbClient.ExecuteScalar(sql, sp.ToArray())) ? true : false);
            }
        }

        /// <summary>
        /// Decides between sales and rental tax for an encounter or an invoice from two Y/N
        /// indicator columns. The caller's mode is returned unchanged unless one of the columns
        /// reads "Y". Both column values are fetched with one query.
        /// </summary>
        public ChargeData.TaxMode TaxMode(Guid sourceID, bool encounter, ChargeData.TaxMode mode)
        {
            string query = string.Empty;


            // The encounter flag picks the table. True reads patient_encounter by enc_id, and
            // false reads invoices by invoice_id. Both queries alias their own indicator column as
            // EntityTax, so the reading code after this is shared.
            if (encounter)
            {
                query = "select tax_rate_ind,enc_tax_rate_ind as EntityTax from patient_encounter where enc_id=@sourceId";
            }
            else
            {
                query = "select tax_rate_ind,inv_tax_rate_ind as EntityTax from invoices where invoice_id=@sourceId";
            }

            // The single @sourceId parameter serves both queries, since each one filters on the
            // given id under that same name.
            SmartParam[] sp = new SmartParam[] { new SmartParam("@sourceId", sourceID) };

            // Both indicators start empty, so when no row is found neither equals "Y" and the
            // incoming mode passes through untouched.
            string practice = string.Empty;
            string entityIndicator = string.Empty;
            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    using (var reader = new SmartDataReader(query, client, sp))
                    {
                        // Only the first row is used; the id column in either table is expected to
                        // be unique.
                        if (reader.Read())
                        {
                            practice = reader["tax_rate_ind"].GetString();
                            entityIndicator = reader["EntityTax"].GetString();
                        }
                    }
                }
            }
            else
            {
                using (var reader = new SmartDataReader(query, _dbClient, sp))
                {
                    if (reader.Read())
                    {
                        practice = reader["tax_rate_ind"].GetString();
                        entityIndicator = reader["EntityTax"].GetString();
                    }
                }
            }

            // Worked cases: tax_rate_ind "Y" gives UseSales whatever EntityTax holds; tax_rate_ind
            // "N" with EntityTax "Y" gives UseRental; neither "Y" returns the caller's mode. The
            // comparisons are exact and case-sensitive, so "y" does not count.
            if (entityIndicator.Equals("Y") || practice.Equals("Y"))
            {
                mode = practice.Equals("Y") ? ChargeData.TaxMode.UseSales : ChargeData.TaxMode.UseRental;
            }
            return mode;
        }

        /// <summary>
        /// Returns the encleft value that ng_get_RentalInfo reports for the rental linked to this
        /// encounter. It returns 0 when inputs are missing, when the encounter does not exist, or
        /// when no returned row carries that rental id.
        /// </summary>
        public int EncounterRentalUnitsLeftCount(Guid encounterId, Guid personId, string practiceId)
        {
            // An empty encounter id, an empty person id or an empty practice id ends the call
            // before any database work.
            if (encounterId.IsNullOrEmpty() || personId.IsNullOrEmpty() || string.IsNullOrEmpty(practiceId))
            {
                return 0;
            }

            var encUsage = 0;
            var query = "ng_get_RentalInfo";
            // Get runs its own query. When _dbClient is null it opens a separate client, so this
            // method opens two clients in turn in that case.
            PatientEncounterData pe = this.Get(encounterId);

            // An unknown encounter has no RentalId to match, so the default 0 is returned.
            if (pe == null)
            {
                return encUsage;
            }

            if (encounterId.IsNullOrEmpty())
            {
                return encUsage;
            }

            var sp = new List<SmartParam>();

            // The procedure is keyed only by person and practice. The encounter's influence is
            // limited to choosing which returned row counts, through its RentalId.
            sp.Add(new SmartParam("pi_person_id", personId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("pi_practice_id", practiceId, DbDataTypes.VarChar, ParameterDirection.Input));

            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    using (var dt = new SmartDataTable(query, client, sp.ToArray()))
                    {
                        foreach (var row in dt)
                        {
                            // RentalId is nullable, so an encounter without a rental never equals
                            // any row's id and the result stays 0. Example: rows (R1, encleft 3)
                            // and (R2, encleft 5) with pe.RentalId R2 give 5. Breaking keeps the
                            // first matching row if a rental id repeats.
                            if (pe.RentalId == row["rental_id"].GetSysGuidSafe())
                            {
                                encUsage = row["encleft"].GetInt32Safe();
                                break;
                            }
                        }
                    }
                }
            }
            else
            {
                // This is the same scan on the injected client; the SmartDataTable is disposed
                // while the client stays open.
                using (var dt = new SmartDataTable(query, _dbClient, sp.ToArray()))
                {
                    foreach (var row in dt)
                    {
                        if (pe.RentalId == row["rental_id"].GetSysGuidSafe())
                        {
                            encUsage = row["encleft"].GetInt32Safe();
                            break;
                        }
                    }
                }
            }
            return encUsage;
        }

        /// <summary>
        /// Delegates the lock decision to the database function fn_is_encounter_locked and converts
        /// its single scalar column to a bool.
        /// </summary>
        public bool IsEncounterLocked(System.Guid encounterId)
        {
            // Defaults to false, so an empty result reads as unlocked.
            var lockedInd = false;
            string query = "SELECT [dbo].[fn_is_encounter_locked] (@encounterId)";

            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    using (var datareader = new SmartDataReader(query, client, new SmartParam[] { new SmartParam("@encounterId", encounterId) }))
                    {
                        // The loop keeps overwriting the flag, so if more than one row came back
                        // the last one would decide. A scalar SELECT returns one row, so in
                        // practice the function value decides.
                        while (datareader.Read())
                        {
                            // Column 0 is read by position because the function call has no column
                            // alias.
                            lockedInd = datareader[0].GetBooleanSafe();
                        }
                    }
                }
            }
            else
            {
                using (var datareader = new SmartDataReader(query, _dbClient, new SmartParam[] { new SmartParam("@encounterId", encounterId) }))
                {
                    while (datareader.Read())
                    {
                        lockedInd = datareader[0].GetBooleanSafe();
                    }
                }
            }
            return lockedInd;
        }
      
        /// <summary>
        /// Updates only billable_ind and enc_status and leaves every other encounter column as
        /// stored. The ExecuteNonQuery result is ignored, so an unknown enc_id changes nothing and
        /// raises no error.
        /// </summary>
        public void UpdateStatusAndBillableInd(Guid encounterId, char encounterStatus, Boolean billableInd)
        {
            string query = @"UPDATE patient_encounter SET 
                                  billable_ind = @BillableInd, enc_status= @EncStatus
                                  WHERE enc_id = @EncId";

            var sp = new List<SmartParam>();

            // The bool goes through NGValue.GetBooleanString, the same conversion Update uses for
            // its indicator columns, rather than the inline 'Y'/'N' used by
            // UpdateTaxRateIndicators.
            sp.Add(new SmartParam("@BillableInd", new GalraNo.Core.NGValue(billableInd).GetBooleanString(), DbDataTypes.Char, ParameterDirection.Input));
            // The status is a single char sent as a Char parameter; its value is written exactly
            // as given.
            sp.Add(new SmartParam("@EncStatus", encounterStatus, DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@EncId", encounterId, DbDataTypes.Guid, ParameterDirection.Input));

            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    client.ExecuteNonQuery(query, sp.ToArray());
                }
            }
            else
            {
                _dbClient.ExecuteNonQuery(query, sp.ToArray());
            }
        }
        
        /// <summary>
        /// Overwrites every listed column of the row whose enc_id equals EncounterId with the
        /// object's current values. A property left at its default therefore replaces the stored
        /// value, so the object should come from Get or FromReader and then be modified.
        /// </summary>
        public void Update(PatientEncounterData patientEncounterData)
        {
            // enc_id appears only in the WHERE clause, so the key is never changed. Columns that
            // are not listed, such as tax_rate_ind, enc_tax_rate_ind, recalc_fail_ind and the
            // rental columns, keep their stored values and are written by their own methods.
            string query = @"UPDATE patient_encounter SET 
                            enterprise_id = @Enterprise_id
                            , practice_id = @Practice_id
                            , site_id = @Site_id
                            , person_id = @Person_id
                            , enc_timestamp = @Encounter_timestamp
                            , enc_nbr = @Enc_nbr
                            , parent_enc_id = @Parent_enc_id
                            , case_id = @Case_id
                            , billable_ind = @Billable_ind
                            , clinical_ind = @Clinical_ind
                            , optical_ind = @Optical_ind
                            , location_id = @Location_id
                            , locked_by = @Locked_by
                            , lock_ind = @Lock_ind
                            , billable_timestamp = @Billable_timestamp
                            , enc_status = @Enc_status
                            , remarks = @Remarks
                            , guar_id = @Guar_id
                            , guar_type = @Guar_type
                            , cob1_insured_person_id = @Cob1_insured_person_id
                            , cob1_payer_id = @Cob1_payer_id
                            , rendering_provider_id = @Rendering_provider_id
                            , onset_date = @Onset_date
                            , onset_time = @Onset_time
                            , print_stmt_ind = @Print_stmt_ind
                            , sim_emr_prompt_ind = @Sim_emr_prompt_ind
                            , cob1_person_payer_id = @Cob1_person_payer_id
                            , lock_timestamp = @Lock_timestamp
                            , bp_systolic = @Bp_systolic
                            , bp_diastolic = @Bp_diastolic
                            , pulse = @Pulse
                            , facility_location_id = @Facility_location_id
                            , created_by = @Created_by
                            , create_timestamp = @Create_timestamp
                            , modified_by = @Modified_by
                            , modify_timestamp = @Modify_timestamp
                            , prim_er_billing_status = @Prim_er_billing_status
                            , sec_er_billing_status = @Sec_er_billing_status
                            , group_id = @Group_id
                            , group_enc_id = @Group_enc_id
                            , source_product_id = @Source_product_id
                            , casemgt_case_id = @Casemgt_case_id
                            , enc_timestamp_tz = @Enc_timestamp_tz
                            , billable_timestamp_tz = @Billable1_timestamp_tz
                            , lock_timestamp_tz = @Lock1_timestamp_tz
                            , create_timestamp_tz = @Create1_timestamp_tz
                            , modify_timestamp_tz = @Modify1_timestamp_tz
                            , convert_in_progress_ind = @Convert_in_progress_ind
                            WHERE enc_id = @Enc_id";

            // One parameter is added for each placeholder in the SET list plus @Enc_id. A column
            // added to the query needs a matching SmartParam here.
            List<SmartParam> sp = new List<SmartParam>();

            sp.Add(new SmartParam("@Enterprise_id",patientEncounterData.EnterpriseId, DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Practice_id",patientEncounterData.PracticeId, DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Site_id",patientEncounterData.SiteId, DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Person_id",patientEncounterData.PersonId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@Encounter_timestamp",patientEncounterData.EncounterTimestamp, DbDataTypes.DateTime, ParameterDirection.Input));
            sp.Add(new SmartParam("@Enc_nbr",patientEncounterData.EncounterNumber, DbDataTypes.Int, ParameterDirection.Input));
            sp.Add(new SmartParam("@Parent_enc_id",patientEncounterData.ParentEncounterId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@Case_id",patientEncounterData.CaseId, DbDataTypes.Guid, ParameterDirection.Input));
            // The billable, clinical, optical, lock, print-statement and sim-prompt booleans are
            // all converted through NGValue.GetBooleanString and sent as Char, matching the
            // indicator form FromReader reads back with GetBooleanSafe.
            sp.Add(new SmartParam("@Billable_ind",new GalraNo.Core.NGValue(patientEncounterData.BillableIndicator).GetBooleanString(), DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Clinical_ind",new GalraNo.Core.NGValue(patientEncounterData.ClinicalIndicator).GetBooleanString(), DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Optical_ind",new GalraNo.Core.NGValue(patientEncounterData.OpticalIndicator).GetBooleanString(), DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Location_id",patientEncounterData.LocationId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@Locked_by",patientEncounterData.LockedBy, DbDataTypes.Int, ParameterDirection.Input));
            sp.Add(new SmartParam("@Lock_ind",new GalraNo.Core.NGValue(patientEncounterData.LockedIndicator).GetBooleanString(), DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Billable_timestamp",patientEncounterData.BillableTimestamp, DbDataTypes.DateTime, ParameterDirection.Input));
            sp.Add(new SmartParam("@Enc_status",patientEncounterData.EncounterStatus, DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Remarks",patientEncounterData.Remarks, DbDataTypes.VarChar, ParameterDirection.Input));
            sp.Add(new SmartParam("@Guar_id",patientEncounterData.GuarId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@Guar_type",patientEncounterData.GuarType, DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Cob1_insured_person_id",patientEncounterData.Cob1InsuredPersonId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@Cob1_payer_id",patientEncounterData.Cob1PayerId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@Rendering_provider_id",patientEncounterData.RenderingProviderId, DbDataTypes.Guid, ParameterDirection.Input));
            // Onset date is the one date here sent as text formatted by
            // Utilities.FormatDateToString in a VarChar, while the other timestamps go as DateTime
            // parameters.
            sp.Add(new SmartParam("@Onset_date",Utilities.FormatDateToString(patientEncounterData.OnsetDate), DbDataTypes.VarChar, ParameterDirection.Input));
            // Onset time is passed through as the string FromReader read from onset_time, with no
            // reformatting.
            sp.Add(new SmartParam("@Onset_time",patientEncounterData.OnsetTime, DbDataTypes.VarChar, ParameterDirection.Input));
            sp.Add(new SmartParam("@Print_stmt_ind",new GalraNo.Core.NGValue(patientEncounterData.PrintStatementIndicator).GetBooleanString(), DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Sim_emr_prompt_ind",new GalraNo.Core.NGValue(patientEncounterData.SimEmrPromptIndicator).GetBooleanString(), DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Cob1_person_payer_id",patientEncounterData.Cob1PersonPayerId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@Lock_timestamp",patientEncounterData.LockTimestamp, DbDataTypes.DateTime, ParameterDirection.Input));
            sp.Add(new SmartParam("@Bp_systolic",patientEncounterData.BpSystolic, DbDataTypes.Int, ParameterDirection.Input));
            sp.Add(new SmartParam("@Bp_diastolic",patientEncounterData.BpDiastolic, DbDataTypes.Int, ParameterDirection.Input));
            sp.Add(new SmartParam("@Pulse",patientEncounterData.Pulse, DbDataTypes.Int, ParameterDirection.Input));
            sp.Add(new SmartParam("@Facility_location_id",patientEncounterData.FacilityLocationId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@Created_by",patientEncounterData.CreatedBy, DbDataTypes.Int, ParameterDirection.Input));
            sp.Add(new SmartParam("@Create_timestamp",patientEncounterData.CreateTimestamp, DbDataTypes.DateTime, ParameterDirection.Input));
            sp.Add(new SmartParam("@Modified_by",patientEncounterData.ModifiedBy, DbDataTypes.Int, ParameterDirection.Input));
            sp.Add(new SmartParam("@Modify_timestamp",patientEncounterData.ModifyTimestamp, DbDataTypes.DateTime, ParameterDirection.Input));
            sp.Add(new SmartParam("@Prim_er_billing_status",patientEncounterData.PrimErBillingStatus, DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Sec_er_billing_status",patientEncounterData.SecErBillingStatus, DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@Group_id",patientEncounterData.GroupId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@Group_enc_id",patientEncounterData.GroupEncounterId, DbDataTypes.Guid, ParameterDirection.Input));
            sp.Add(new SmartParam("@Source_product_id",patientEncounterData.SourceProductId, DbDataTypes.VarChar, ParameterDirection.Input));
            sp.Add(new SmartParam("@Casemgt_case_id",patientEncounterData.CaseManagementId, DbDataTypes.Guid, ParameterDirection.Input));
            // The five time-zone values are sent as VarBinary parameters; their placeholder names
            // (Billable1, Lock1, Create1, Modify1) differ from the column names, and the SET list
            // maps them back.
            sp.Add(new SmartParam("@Enc_timestamp_tz",patientEncounterData.EncounterTimestampTimeZone, DbDataTypes.VarBinary, ParameterDirection.Input));
            sp.Add(new SmartParam("@Billable1_timestamp_tz",patientEncounterData.BillableTimestampTimeZone, DbDataTypes.VarBinary, ParameterDirection.Input));
            sp.Add(new SmartParam("@Lock1_timestamp_tz",patientEncounterData.LockTimestampTimeZone, DbDataTypes.VarBinary, ParameterDirection.Input));
            sp.Add(new SmartParam("@Create1_timestamp_tz",patientEncounterData.CreateTimestampTimeZone, DbDataTypes.VarBinary, ParameterDirection.Input));
            sp.Add(new SmartParam("@Modify1_timestamp_tz",patientEncounterData.ModifyTimestampTimeZone, DbDataTypes.VarBinary, ParameterDirection.Input));
            // The key parameter is added before @Convert_in_progress_ind, which only works if
            // parameters bind by name rather than by position.
            sp.Add(new SmartParam("@Enc_id",patientEncounterData.EncounterId, DbDataTypes.Guid, ParameterDirection.Input));
            // ConvertInProgressInd is sent with the SmallChar type rather than Char.
            sp.Add(new SmartParam("@Convert_in_progress_ind",patientEncounterData.ConvertInProgressInd, DbDataTypes.SmallChar, ParameterDirection.Input));

            // The update runs once, either on a disposable client or on the injected one; there is
            // no transaction around this single statement.
            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    client.ExecuteNonQuery(query, sp.ToArray());
                }
            }
            else
            {
                _dbClient.ExecuteNonQuery(query, sp.ToArray());
            }
        }

        /// <summary>
        /// Sets the encounter status, updates each supplied charge and stamps a closing date on the
        /// encounter's eligible posted transactions. When the class owns the client, all of this is
        /// one unit of work.
        /// </summary>
        public void UpdateClosingDatesAndStatus(Guid encounterId, char encounterStatus, DateTime closingDate, IEnumerable<ChargeData> charges, int userid)
        {
            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    try
                    {
                        // The transaction starts on the new client before any write, so the
                        // encounter, charge and transaction updates commit or roll back together.
                        client.BeginSmartTransaction();
                        ExecuteUpdateClosingDatesAndStatus(encounterId, encounterStatus, closingDate, charges, client, userid);
                        client.CommitSmartTransaction();
                    }
                    catch
                    {
                        // Any failure rolls back all earlier statements on this client and is
                        // rethrown unchanged, so callers still see the original exception.
                        client.RollbackSmartTransaction();
                        throw;
                    }
                }
            }
            else{
                // With an injected client no transaction is started here. The statements run under
                // whatever transaction the caller already opened on that client, or individually
                // if there is none.
                ExecuteUpdateClosingDatesAndStatus(encounterId, encounterStatus, closingDate, charges, _dbClient, userid);
            }
        }

        /// <summary>
        /// Static and given its client explicitly, so both branches of UpdateClosingDatesAndStatus
        /// share it. The order is the encounter status, then each charge, then the account lookup,
        /// then one bulk update of transactions; every statement uses the same dbClient, so all of
        /// them fall inside the caller's transaction when there is one.
        /// </summary>
        private static void ExecuteUpdateClosingDatesAndStatus(Guid encounterId, char encounterStatus, DateTime closingDate, IEnumerable<ChargeData> charges, DatabaseClient dbClient, int userid)
        {
            string query = @"UPDATE patient_encounter SET 
                                      enc_status= @EncStatus
                                      WHERE enc_id = @EncId";

            var sp = new List<SmartParam>();

            sp.Add(new SmartParam("@EncStatus", encounterStatus, DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@EncId", encounterId, DbDataTypes.Guid, ParameterDirection.Input));
            // The encounter status is written first and on its own; closingDate is not stored on
            // the encounter row.
            dbClient.ExecuteNonQuery(query, sp.ToArray());

            string updateChargesQuery;
            List<SmartParam> updateChargesParams;

            // Each charge gets one UPDATE. An empty sequence skips this step entirely but still
            // updates the encounter and its transactions. The charge status comes from each
            // ChargeData, not from encounterStatus.
            foreach (var charge in charges)
            {
                updateChargesQuery = @"UPDATE charges SET status = @ChargeStatus,closing_date=@ChargeClosingDate,modify_timestamp=@ModifyTimestamp, modified_by=@ModifiedBy
                            WHERE charge_id= @ChargeId";

                updateChargesParams = new List<SmartParam>();

                updateChargesParams.Add(new SmartParam("@ChargeId", charge.ChargeId, DbDataTypes.Guid, ParameterDirection.Input));
                updateChargesParams.Add(new SmartParam("@ChargeStatus", charge.Status, DbDataTypes.Char, ParameterDirection.Input));
                // The closing date is converted by NGValue.GetDateInyyyyMMdd, the same conversion
                // used for the transactions update, so charges and transactions receive the same
                // closing value.
                updateChargesParams.Add(new SmartParam("@ChargeClosingDate",new GalraNo.Core.NGValue(closingDate).GetDateInyyyyMMdd()));
                // DateTime.Now is read per charge and again for the transactions, so
                // modify_timestamp can differ slightly between rows written in one call, and it
                // uses server local time.
                updateChargesParams.Add(new SmartParam("@ModifyTimestamp",DateTime.Now));
                // userid becomes modified_by on every charge and on every transaction this call
                // changes.
                updateChargesParams.Add(new SmartParam("@ModifiedBy", userid, DbDataTypes.Int, ParameterDirection.Input));
                    

                dbClient.ExecuteNonQuery(updateChargesQuery, updateChargesParams.ToArray());
            }

            // The lookup runs on the same dbClient, so it never opens another client and it sees
            // the encounter and charge updates made above within the transaction.
            var accid = GetAccIdFromPatientEncounter(encounterId, dbClient);

            // An encounter with no matching account gives an empty string, which is replaced with
            // the text of Guid.Empty so @accountId is always GUID-shaped text.
            if (accid == "")
            {
                accid = Convert.ToString(Guid.Empty);
            }

            // The visit and account branches are grouped in parentheses, so the posting, empty
            // closing date and batch filters below apply to both branches.
            string updateTransactionsQuery = @"UPDATE transactions
                                SET
	                                closing_date = @ClosingDate,
                                    modify_timestamp=@ModifyTimestamp, 
                                    modified_by=@ModifiedBy
                                WHERE
	                                ((source_id = @EncounterId1 and source_type = 'V')
                                    or 
                                    (source_id = @accountId and source_type in ('A','B') and trans_id IN (SELECT td.trans_id 
                                                                                                               from trans_detail td 
                                                                                                               where source_id = @EncounterId3 
                                                                                                                  and source_type = 'V'))	 	                                                               
	                                ) and post_ind = 'Y'
	                                and post_date IS not NULL
	                                and isnull(closing_date,'') =''
	                                and trans_id NOT IN (SELECT trans_id 
		                                                from transactions t    
		                                                inner JOIN batches b
				                                                On t.practice_id = b.practice_id 
				                                                and t.batch_date = b.batch_date 
				                                                and t.batch_nbr = b.batch_nbr 
				                                                and b.batch_status = '05'
				                                                AND t.source_id = @EncounterId2 
				                                                AND	t.source_type = @SourceType2)";
            
            // The encounter id appears three times in the SQL under three parameter names, one for
            // the visit branch, one for the batch exclusion subquery and one for the trans_detail
            // lookup, so each gets its own SmartParam with the same value.
            var updateTransactionsParams = new List<SmartParam>();

            updateTransactionsParams.Add(new SmartParam("@EncounterId1", encounterId));           
           
            updateTransactionsParams.Add(new SmartParam("@EncounterId2", encounterId));
            updateTransactionsParams.Add(new SmartParam("@EncounterId3", encounterId));
            // The account branch only touches account transactions listed in trans_detail for this
            // encounter's visit rows, so other activity on the same account keeps its closing
            // date.
            updateTransactionsParams.Add(new SmartParam("@accountId",accid));
           
            updateTransactionsParams.Add(new SmartParam("@ClosingDate",new GalraNo.Core.NGValue(closingDate).GetDateInyyyyMMdd()));            
            updateTransactionsParams.Add(new SmartParam("@SourceType1","V"));            
            // The batch exclusion only collects this encounter's visit-sourced transactions that
            // sit in batches whose batch_status is '05'; account-sourced rows never appear in that
            // subquery.
            updateTransactionsParams.Add(new SmartParam("@SourceType2", "V"));            
            updateTransactionsParams.Add(new SmartParam("@ModifyTimestamp",DateTime.Now));
            updateTransactionsParams.Add(new SmartParam("@ModifiedBy", userid, DbDataTypes.Int, ParameterDirection.Input));
                    
            // A single statement stamps every matching row. Only posted rows with a post_date and
            // no closing date yet qualify, so transactions closed earlier keep their first closing
            // date when this runs again.
            dbClient.ExecuteNonQuery(updateTransactionsQuery, updateTransactionsParams.ToArray());           
        }

        /// <summary>
        /// Public and static so that ExecuteUpdateClosingDatesAndStatus can share its client. A
        /// null dbClient makes it open and dispose its own client instead. It returns an empty
        /// string when the encounter has no matching account.
        /// </summary>
        public static string GetAccIdFromPatientEncounter(Guid encounterId, DatabaseClient dbClient)
        {
            string accid = string.Empty;
            // The implicit join matches the account by both the encounter's guarantor and its
            // practice, so a guarantor's account in another practice is not returned.
            string query = @"select a.acct_id from accounts a, patient_encounter pe where pe.enc_id = @EncounterId and pe.guar_id = a.guar_id AND pe.practice_id = a.practice_id";

            if (dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    using (var reader = new SmartDataReader(query, client, new SmartParam("@EncounterId", encounterId)))
                    {
                        // Only the first row is read. If several accounts matched, the one the
                        // database returns first would be used.
                        if (reader.Read())
                        {
                            accid = reader["acct_id"].ToString();
                        }
                    }
                }
            }
            else
            {
                using (var reader = new SmartDataReader(query, dbClient, new SmartParam("@EncounterId", encounterId)))
                {
                    if (reader.Read())
                    {
                        accid = reader["acct_id"].ToString();
                    }
                }
            }
            return accid;
        }
       
        /// <summary>
        /// Writes both tax indicators as 'Y' or 'N'. These are the same two columns TaxMode reads
        /// for an encounter, so passing true for taxRateIndicator makes a later TaxMode call with
        /// encounter set return UseSales.
        /// </summary>
        public void UpdateTaxRateIndicators(Guid encounterID, bool taxRateIndicator, bool encounterTaxRateIndicator)
        {
            string query = "Update patient_encounter set tax_rate_ind=@TaxRateIndicator, enc_tax_rate_ind=@EncounterTaxRateIndicator where enc_id=@encounterID";
            List<SmartParam> sp = new List<SmartParam>();

            // The ternary produces a char literal, sent as a Char parameter, so the stored values
            // are exactly 'Y' or 'N'.
            sp.Add(new SmartParam("@TaxRateIndicator",taxRateIndicator ? 'Y':'N', DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@EncounterTaxRateIndicator", encounterTaxRateIndicator ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@encounterID",encounterID, DbDataTypes.Guid, ParameterDirection.Input));

            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    client.ExecuteNonQuery(query, sp.ToArray());
                }
            }
            else
            {
                _dbClient.ExecuteNonQuery(query, sp.ToArray());
            }
        }

        /// <summary>
        /// Creates an encounter through the ng_add_patient_encounter procedure and returns the
        /// procedure's result code, its message and the new encounter id. Any exception is caught
        /// and turned into a result object, so callers must inspect ResultCode and ResultMessage
        /// instead of relying on exceptions.
        /// </summary>
        public AddPatientEncounterResultData AddPatientEncounter(AddPatientEncounterData addPatientEncounterData)
        {
            AddPatientEncounterResultData addPatientEncounterResultData = new AddPatientEncounterResultData();
            try
            {
                List<SmartParam> sp = new List<SmartParam>();

                // The two result parameters are declared Output and seeded with whatever
                // ResultCode and ResultMessage the input object carries; their returned values are
                // read back after execution.
                sp.Add(new SmartParam("po_result_code", addPatientEncounterData.ResultCode, DbDataTypes.Int, ParameterDirection.Output));
                sp.Add(new SmartParam("po_result_message", addPatientEncounterData.ResultMessage, DbDataTypes.VarChar, ParameterDirection.Output));
                sp.Add(new SmartParam("pi_enterprise_id", addPatientEncounterData.EnterpriseId, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_practice_id", addPatientEncounterData.PracticeId, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_person_id", addPatientEncounterData.PersonId, DbDataTypes.Guid, ParameterDirection.Input));
                // Every date argument is converted to text by Utilities.FormatDateToString and
                // sent as VarChar, so the procedure receives formatted strings rather than
                // DateTime parameters.
                sp.Add(new SmartParam("pi_enc_timestamp", Utilities.FormatDateToString(addPatientEncounterData.EncTimestamp), DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_created_by", addPatientEncounterData.CreatedBy, DbDataTypes.Int, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_create_timestamp_tz", addPatientEncounterData.CreateTimestampTZ, DbDataTypes.VarBinary, ParameterDirection.Input));
                // Every boolean flag becomes 'Y' or 'N' inline before it is sent as a Char
                // parameter.
                sp.Add(new SmartParam("pi_add_pat_enc_only_ind", addPatientEncounterData.AddPatEncOnlyInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_copy_encounter_payers_ind", addPatientEncounterData.CopyEncounterPayersInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_site_id", addPatientEncounterData.SiteId, DbDataTypes.VarChar, ParameterDirection.Input));
                // pio_enc_id is Output, so the procedure's generated id comes back through this
                // parameter and becomes EncId in the result.
                sp.Add(new SmartParam("pio_enc_id", addPatientEncounterData.EncId, DbDataTypes.Guid, ParameterDirection.Output));
                // pio_enc_nbr is declared Input, so the loop below never reads it back and the
                // result carries no encounter number.
                sp.Add(new SmartParam("pio_enc_nbr", addPatientEncounterData.EncNbr, DbDataTypes.Int, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_clinical_ind", addPatientEncounterData.ClinicalInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_billable_ind", addPatientEncounterData.BillableInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_optical_ind", addPatientEncounterData.OpticalInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_rendering_provider_id", addPatientEncounterData.RenderingProviderId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_location_id", addPatientEncounterData.LocationId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_case_id", addPatientEncounterData.CaseId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_locked_by", addPatientEncounterData.LockedBy, DbDataTypes.Int, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_lock_ind", addPatientEncounterData.LockInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_parent_enc_id", addPatientEncounterData.ParentEncId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_billable_timestamp", Utilities.FormatDateToString(addPatientEncounterData.BillableTimestamp), DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_billable_timestamp_tz", addPatientEncounterData.BillableTimestampTz, DbDataTypes.VarBinary, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_enc_status", addPatientEncounterData.EncStatus, DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_complaint", addPatientEncounterData.Complaint, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_remarks", addPatientEncounterData.Remarks, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_user_defined1", addPatientEncounterData.UserDefined1, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_user_defined2", addPatientEncounterData.UserDefined2, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_user_defined3", addPatientEncounterData.UserDefined3, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_user_defined4", addPatientEncounterData.UserDefined4, DbDataTypes.VarChar, ParameterDirection.Input));                
                sp.Add(new SmartParam("pi_guar_id", addPatientEncounterData.GuarId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_guar_type", addPatientEncounterData.GuarType, DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_cob1_insured_person_id", addPatientEncounterData.Cob1InsuredPersonId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_cob1_payer_id", addPatientEncounterData.Cob1PayerId, DbDataTypes.Guid, ParameterDirection.Input));                
                sp.Add(new SmartParam("pi_auto_accd_loc", addPatientEncounterData.AutoAccdLoc, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_cond_rel_emp_ind", addPatientEncounterData.CondRelEmpInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_admit_provider_id", addPatientEncounterData.AdmitProviderId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_admit_provider_name", addPatientEncounterData.AdmitProviderName, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_consult1_provider_id", addPatientEncounterData.Consult1ProviderId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_consult1_provider_name", addPatientEncounterData.Consult1ProviderName, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_consult2_provider_id", addPatientEncounterData.Consult2ProviderId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_consult2_provider_name", addPatientEncounterData.Consult2ProviderName, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_refer_provider_id", addPatientEncounterData.ReferProviderId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_refer_provider_name", addPatientEncounterData.ReferProviderName, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_refer_location_id", addPatientEncounterData.ReferLocationId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_patient_type_id", addPatientEncounterData.PatientTypeId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_onset_date", Utilities.FormatDateToString(addPatientEncounterData.OnsetDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_onset_time", addPatientEncounterData.OnsetTime, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_admit_date", Utilities.FormatDateToString(addPatientEncounterData.AdmitDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_discharge_date", Utilities.FormatDateToString(addPatientEncounterData.DischargeDate), DbDataTypes.VarChar, ParameterDirection.Input)); //date
                sp.Add(new SmartParam("pi_accident_code", addPatientEncounterData.AccidentCode, DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_final_bill_date", Utilities.FormatDateToString(addPatientEncounterData.FinalBillDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_last_bill_date", Utilities.FormatDateToString(addPatientEncounterData.LastBillDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_pat_resp_date", Utilities.FormatDateToString(addPatientEncounterData.PatRespDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_budget_ind", addPatientEncounterData.BudgetInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_bad_debt_prelist_date", Utilities.FormatDateToString(addPatientEncounterData.BadDebtPrelistDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_print_stmt_ind", addPatientEncounterData.PrintStmtInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_last_statement_date", Utilities.FormatDateToString(addPatientEncounterData.LastStatementDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_pre_list_ind", addPatientEncounterData.PreListInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pre_list_eff_date", Utilities.FormatDateToString(addPatientEncounterData.PreListEffDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_agency_id", addPatientEncounterData.AgencyId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_send_coll_letter_ind", addPatientEncounterData.SendCollLetterInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_collection_letter_id", addPatientEncounterData.CollectionLetterId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_sim_prompt_ind", addPatientEncounterData.SimPromptInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_followup_date", Utilities.FormatDateToString(addPatientEncounterData.FollowupDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_followup_ind", addPatientEncounterData.FollowupInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_height", addPatientEncounterData.Height, DbDataTypes.Decimal, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_weight", addPatientEncounterData.Weight, DbDataTypes.Decimal, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_bp_systolic", addPatientEncounterData.BpSystolic, DbDataTypes.Int, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_bp_diastolic", addPatientEncounterData.BpDiastolic, DbDataTypes.Int, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pulse", addPatientEncounterData.Pulse, DbDataTypes.Int, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_temperature", addPatientEncounterData.Temperature, DbDataTypes.Decimal, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ud_clinical1", addPatientEncounterData.UdClinical1, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ud_clinical2", addPatientEncounterData.UdClinical2, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ud_clinical3", addPatientEncounterData.UdClinical3, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ud_clinical4", addPatientEncounterData.UdClinical4, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_homebound_ind", addPatientEncounterData.HomeboundInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_reinstate_date", Utilities.FormatDateToString(addPatientEncounterData.ReinstateDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_bill_hold_date", Utilities.FormatDateToString(addPatientEncounterData.BillHoldDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_type_of_bill", addPatientEncounterData.TypeOfBill, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_supervisor_provider_id", addPatientEncounterData.SupervisorProviderId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_checkin_datetime", Utilities.FormatDateToString(addPatientEncounterData.CheckinDatetime), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_checkin_datetime_tz", addPatientEncounterData.CheckinDatetimeTz, DbDataTypes.VarBinary, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_checkout_datetime", Utilities.FormatDateToString(addPatientEncounterData.CheckoutDatetime), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_checkout_datetime_tz", addPatientEncounterData.CheckoutDatetimeTz, DbDataTypes.VarBinary, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ub92_enc_ind", addPatientEncounterData.Ub92EncInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ub92_linked_enc_id", addPatientEncounterData.Ub92LinkedEncId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ud_billing_collections1", addPatientEncounterData.UdBillingCollections1, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ud_billing_collections2", addPatientEncounterData.UdBillingCollections2, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ud_billing_collections3", addPatientEncounterData.UdBillingCollections3, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ud_billing_collections4", addPatientEncounterData.UdBillingCollections4, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_sim_emr_prompt_ind", addPatientEncounterData.SimEmrPromptInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_service_auth_excep_cd", addPatientEncounterData.ServiceAuthExcepCd, DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_same_similar_symp_date", Utilities.FormatDateToString(addPatientEncounterData.SameSimilarSympDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_last_print_statement_date", Utilities.FormatDateToString(addPatientEncounterData.LastPrintStatementDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_special_program_code", addPatientEncounterData.SpecialProgramCode, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_bad_debt_status_id", addPatientEncounterData.BadDebtStatusId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_cob1_person_payer_id", addPatientEncounterData.Cob1PersonPayerId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_sliding_fee_action_ind", addPatientEncounterData.SlidingFeeActionInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_epsdt_ref_cond_code", addPatientEncounterData.PiEpsdtRefCondCode, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_last_seen_date", Utilities.FormatDateToString(addPatientEncounterData.PiLastSeenDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_delay_reason_cd", addPatientEncounterData.DelayReasonCd, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_fqhc_enc_ind", addPatientEncounterData.FqhcEncInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_facility_location_id", addPatientEncounterData.FacilityLocationId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_epsdt_ref_code", addPatientEncounterData.EpsdtRefCode, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_prim_er_billing_status", addPatientEncounterData.PrimErBillingStatus, DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_sec_er_billing_status", addPatientEncounterData.SecErBillingStatus, DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_source_product_id", addPatientEncounterData.SourceProductId, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_incident_to_enc_ind", addPatientEncounterData.IncidentToEncInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_family_planning_ind", addPatientEncounterData.FamilyPlanningInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_group_enc_id", addPatientEncounterData.GroupEncId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_group_id", addPatientEncounterData.GroupId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_type_cd", addPatientEncounterData.PwkReportTypeCd, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_trans_cd", addPatientEncounterData.PwkReportTransCd, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_attach_ctrl_nbr", addPatientEncounterData.PwkAttachCtrlNbr, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_epsdt_enc_code", addPatientEncounterData.EpsdtEncCode, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_epsdt_enc_code_other", addPatientEncounterData.EpsdtEncCodeOther, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_fqhc_dirty_ind", addPatientEncounterData.FqhcDirtyInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_fqhc_update_date", Utilities.FormatDateToString(addPatientEncounterData.FqhcUpdateDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_mrkt_plan_id", addPatientEncounterData.MrktPlanId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_mrkt_source_id", addPatientEncounterData.MrktSourceId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_mrkt_source_type", addPatientEncounterData.MrktSourceType, DbDataTypes.Int, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_mrkt_comments", addPatientEncounterData.MrktComments, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_mrkt_details", addPatientEncounterData.MrktDetails, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_init_treatment_date", Utilities.FormatDateToString(addPatientEncounterData.InitTreatmentDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_casemgt_case_id", addPatientEncounterData.CasemgtCaseId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_ub92_initial_enc_id", addPatientEncounterData.Ub92InitialEncId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_uds_homeless_status_id", addPatientEncounterData.UdsHomelessStatusId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_type_cd_2", addPatientEncounterData.PwkReportTypeCd2, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_trans_cd_2", addPatientEncounterData.PwkReportTransCd2, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_attach_ctrl_nbr_2", addPatientEncounterData.PwkAttachCtrlNbr2, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_type_cd_3", addPatientEncounterData.PwkReportTypeCd3, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_trans_cd_3", addPatientEncounterData.PwkReportTransCd3, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_attach_ctrl_nbr_3", addPatientEncounterData.PwkAttachCtrlNbr3, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_type_cd_4", addPatientEncounterData.PwkReportTypeCd4, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_trans_cd_4", addPatientEncounterData.PwkReportTransCd4, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_attach_ctrl_nbr_4", addPatientEncounterData.PwkAttachCtrlNbr4, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_type_cd_5", addPatientEncounterData.PwkReportTypeCd5, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_trans_cd_5", addPatientEncounterData.PwkReportTransCd5, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_attach_ctrl_nbr_5", addPatientEncounterData.PwkAttachCtrlNbr5, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_type_cd_6", addPatientEncounterData.PwkReportTypeCd6, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_trans_cd_6", addPatientEncounterData.PwkReportTransCd6, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_attach_ctrl_nbr_6", addPatientEncounterData.PwkAttachCtrlNbr6, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_type_cd_7", addPatientEncounterData.PwkReportTypeCd7, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_trans_cd_7", addPatientEncounterData.PwkReportTransCd7, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_attach_ctrl_nbr_7", addPatientEncounterData.PwkAttachCtrlNbr7, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_type_cd_8", addPatientEncounterData.PwkReportTypeCd8, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_trans_cd_8", addPatientEncounterData.PwkReportTransCd8, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_attach_ctrl_nbr_8", addPatientEncounterData.PwkAttachCtrlNbr8, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_type_cd_9", addPatientEncounterData.PwkReportTypeCd9, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_trans_cd_9", addPatientEncounterData.PwkReportTransCd9, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_attach_ctrl_nbr_9", addPatientEncounterData.PwkAttachCtrlNbr9, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_type_cd_10", addPatientEncounterData.PwkReportTypeCd10, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_report_trans_cd_10", addPatientEncounterData.PwkReportTransCd10, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_pwk_attach_ctrl_nbr_10", addPatientEncounterData.PwkAttachCtrlNbr10, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_vision_code_category", addPatientEncounterData.VisionCodeCategory, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_vision_condition_ind_cd", addPatientEncounterData.VisionConditionIndCd, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_vision_code_category_2", addPatientEncounterData.VisionCodeCategory2, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_vision_condition_ind_cd_2", addPatientEncounterData.VisionConditionIndCd2, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_vision_code_category_3", addPatientEncounterData.VisionCodeCategory3, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_vision_condition_ind_cd_3", addPatientEncounterData.VisionConditionIndCd3, DbDataTypes.VarChar, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_not_assigned_prov_elec_ind", addPatientEncounterData.NotAssignedProvElecInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_hearing_vision_rx_date", Utilities.FormatDateToString(addPatientEncounterData.HearingVisionRxDate), DbDataTypes.VarChar, ParameterDirection.Input));//date
                sp.Add(new SmartParam("pi_from_date", Utilities.FormatDateToString(addPatientEncounterData.FromDate), DbDataTypes.VarChar, ParameterDirection.Input));//datetime
                sp.Add(new SmartParam("pi_to_date", Utilities.FormatDateToString(addPatientEncounterData.ToDate), DbDataTypes.VarChar, ParameterDirection.Input));//datetime
                sp.Add(new SmartParam("pi_next_bill_date", Utilities.FormatDateToString(addPatientEncounterData.NextBillDate), DbDataTypes.VarChar, ParameterDirection.Input));//datetime
                sp.Add(new SmartParam("pi_copy_forward_equip_rental", addPatientEncounterData.CopyForwardEquipRental ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
                // The rental id and the previous encounter id pass through as given; the previous
                // encounter id is typed VarChar, not Guid.
                sp.Add(new SmartParam("pi_rental_id", addPatientEncounterData.RentalId, DbDataTypes.Guid, ParameterDirection.Input));
                sp.Add(new SmartParam("pi_prev_enc_id_for_rental", addPatientEncounterData.PiPrevEncIdForRental, DbDataTypes.VarChar, ParameterDirection.Input));

                // The procedure call gets no transaction from this class; with an injected client
                // it runs under whatever the caller set up.
                if (_dbClient == null)
                {
                    using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                    {
                        client.ExecuteStoredProcedure("ng_add_patient_encounter", sp.ToArray());
                    }
                }
                else
                {
                    _dbClient.ExecuteStoredProcedure("ng_add_patient_encounter", sp.ToArray());
                }

                // Output values are read from the same SmartParam objects passed to
                // ExecuteStoredProcedure, so this relies on that call writing the returned values
                // back into them. Parameters are matched by name string, so renaming one of the
                // three output names in one place only stops its value from being copied.
                for (var outputindex = 0; outputindex < sp.Count; outputindex++)
                {
                    if (sp[outputindex].Direction == ParameterDirection.Output)
                    {
                        // Wrapping the raw value in SmartValue lets the Safe getters below convert
                        // it, including database nulls, without casting here.
                        SmartValue val = new SmartValue(sp[outputindex].Value);

                        if (sp[outputindex].Name == "po_result_code")
                        {
                            // GetInt32Safe turns the returned code into an int.
                            addPatientEncounterResultData.ResultCode = val.GetInt32Safe();
                        }
                        else if (sp[outputindex].Name == "po_result_message")
                        {
                            addPatientEncounterResultData.ResultMessage = val.GetString();
                        }
                        else if (sp[outputindex].Name == "pio_enc_id")
                        {
                            // A missing or null id comes back through GetSysGuidSafe rather than
                            // as a cast failure.
                            addPatientEncounterResultData.EncId = val.GetSysGuidSafe();
                        }
                    }
                }
                return addPatientEncounterResultData;
            }
            catch (Exception ex)
            {
                // On any exception the result is reset to code 0, the exception message and
                // Guid.Empty. The message is the only trace of the failure, because the exception
                // is not rethrown.
                addPatientEncounterResultData.ResultCode = 0;
                addPatientEncounterResultData.ResultMessage = ex.Message;
                addPatientEncounterResultData.EncId = Guid.Empty;
                return addPatientEncounterResultData;
            }
        }
        
        /// <summary>
        /// Sets recalc_fail_ind to 'Y' or 'N' for one encounter and changes nothing else; an
        /// unknown id updates no rows and raises no error.
        /// </summary>
        public void UpdateRecalcFailIndicator(Guid encounterID, bool recalcFailInd)
        {
            string query = "Update patient_encounter set recalc_fail_ind=@EncounterRecalcFailIndicator where enc_id=@encounterID";
            List<SmartParam> sp = new List<SmartParam>();

            sp.Add(new SmartParam("@EncounterRecalcFailIndicator", recalcFailInd ? 'Y' : 'N', DbDataTypes.Char, ParameterDirection.Input));
            sp.Add(new SmartParam("@encounterID", encounterID, DbDataTypes.Guid, ParameterDirection.Input));

            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    client.ExecuteNonQuery(query, sp.ToArray());
                }
            }
            else
            {
                _dbClient.ExecuteNonQuery(query, sp.ToArray());
            }
        }

        /// <summary>
        /// Maps the reader's current row into a new PatientEncounterData. It expects every named
        /// column to be present in the result, which is why both read queries add an
        /// encounter_payer_id column.
        /// </summary>
        private PatientEncounterData FromReader(SmartDataReader reader)
        {
            PatientEncounterData encounter = new PatientEncounterData();
                        
            // SourceId and EncounterId both come from enc_id, and SourceNumber and EncounterNumber
            // both come from enc_nbr. SourceType is fixed at "V", the same code
            // ExecuteUpdateClosingDatesAndStatus uses to match this encounter's visit
            // transactions.
            encounter.SourceId = reader["enc_id"].GetSysGuidSafe();
            encounter.SourceNumber = reader["enc_nbr"].GetInt32Safe();
            encounter.SourceType = "V";
            // PrimaryPayer and Cob1PayerId are both read from cob1_payer_id, so the two properties
            // always start equal.
            encounter.PrimaryPayer = reader["cob1_payer_id"].GetNullableSysGuidSafe();
            encounter.EnterpriseId = reader["enterprise_id"].ToString();
            encounter.PracticeId = reader["practice_id"].ToString();
            encounter.SiteId = reader["site_id"].ToString();
            encounter.PersonId = reader["person_id"].GetSysGuidSafe();
            encounter.EncounterId = reader["enc_id"].GetSysGuidSafe();
            encounter.EncounterTimestamp = reader["enc_timestamp"].GetDateTime();
            // Time-zone columns are read with nullable integer getters, Int16 for the encounter,
            // check-in and check-out zones and Int32 for the others, so a null column gives a null
            // property.
            encounter.EncounterTimestampTimeZone = reader["enc_timestamp_tz"].GetNullableInt16();
            encounter.EncounterNumber = reader["enc_nbr"].GetInt32Safe();
            encounter.EncounterStatus = reader["enc_status"].GetNullableString();
            encounter.ParentEncounterId = reader["parent_enc_id"].GetNullableSysGuidSafe();
            encounter.CaseId = reader["case_id"].GetSysGuidSafe();
            encounter.BillableIndicator = reader["billable_ind"].GetBooleanSafe();
            encounter.ClinicalIndicator = reader["clinical_ind"].GetBooleanSafe();
            encounter.LocationId = reader["location_id"].GetSysGuidSafe();
            encounter.LockedIndicator = reader["lock_ind"].GetBooleanSafe();
            // LockedBy uses a nullable getter, so a row with no locking user keeps null instead of
            // 0.
            encounter.LockedBy = reader["locked_by"].GetNullableInt32();
            encounter.LockTimestamp = reader["lock_timestamp"].GetDateTimeSafe();
            encounter.BillableTimestamp = reader["billable_timestamp"].GetNullableDateTimeSafe();
            encounter.BillableTimestampTimeZone = reader["billable_timestamp_tz"].GetNullableInt32();
            encounter.Remarks = reader["remarks"].ToString();
            encounter.CaseManagementId = reader["casemgt_case_id"].GetNullableSysGuidSafe();
            encounter.GroupId = reader["group_id"].GetNullableSysGuidSafe();
            encounter.GroupEncounterId = reader["group_enc_id"].GetNullableSysGuidSafe();
            encounter.RenderingProviderId = reader["rendering_provider_id"].GetNullableSysGuidSafe();
            encounter.SourceProductId = reader["source_product_id"].ToString();
            encounter.CreatedBy = reader["created_by"].GetInt32Safe();
            encounter.CreateTimestamp = reader["create_timestamp"].GetDateTimeSafe();
            encounter.CreateTimestampTimeZone = reader["create_timestamp_tz"].GetNullableInt32();
            encounter.ModifiedBy = reader["modified_by"].GetInt32Safe();
            encounter.ModifyTimestamp = reader["modify_timestamp"].GetDateTimeSafe();
            encounter.ModifyTimestampTimeZone = reader["modify_timestamp_tz"].GetNullableInt32();
            encounter.GuarId = reader["guar_id"].GetNullableSysGuidSafe();
            encounter.GuarType = reader["guar_type"].GetString();
            encounter.Cob1PayerId = reader["cob1_payer_id"].GetNullableSysGuidSafe();
            encounter.Cob1InsuredPersonId = reader["cob1_insured_person_id"].GetNullableSysGuidSafe();
            encounter.Cob1PersonPayerId = reader["cob1_person_payer_id"].GetNullableSysGuidSafe();
            encounter.OnsetDate = reader["onset_date"].GetNullableDateTimeSafe();
            encounter.OnsetTime = reader["onset_time"].ToString();
            encounter.FacilityLocationId = reader["facility_location_id"].GetNullableSysGuidSafe();
            encounter.PrintStatementIndicator = reader["print_stmt_ind"].GetBooleanSafe();
            encounter.SimEmrPromptIndicator = reader["sim_emr_prompt_ind"].GetBooleanSafe();
            encounter.BpSystolic = reader["bp_systolic"].GetNullableInt32();
            encounter.BpDiastolic = reader["bp_diastolic"].GetNullableInt32();
            encounter.Pulse = reader["pulse"].GetNullableInt32();
            encounter.PrimErBillingStatus = reader["prim_er_billing_status"].ToString();
            encounter.SecErBillingStatus = reader["sec_er_billing_status"].ToString();
            encounter.LockTimestampTimeZone = reader["lock_timestamp_tz"].GetNullableInt32();
            // The convert-in-progress and rental flags use GetIndicatorSafe, while the other Y/N
            // columns go through GetBooleanSafe.
            encounter.ConvertInProgressInd = reader["convert_in_progress_ind"].GetIndicatorSafe();
            encounter.RentalIndicator = reader["rental_ind"].GetIndicatorSafe();
            // RentalId stays nullable; EncounterRentalUnitsLeftCount treats null as having no
            // rental to match.
            encounter.RentalId = reader["rental_id"].GetNullableSysGuidSafe();
            encounter.OpticalIndicator = reader["optical_ind"].GetBooleanSafe();
            encounter.Complaint = reader["complaint"].ToString();
            encounter.UserDefined1 = reader["user_defined1"].ToString();
            encounter.UserDefined2 = reader["user_defined2"].ToString(); ;
            encounter.UserDefined3 = reader["user_defined3"].ToString();
            encounter.UserDefined4 = reader["user_defined4"].ToString();
            encounter.AutoAccdLoc = reader["auto_accd_loc"].ToString();
            encounter.CondRelEmpIndicator = reader["cond_rel_emp_ind"].GetBooleanSafe();
            encounter.AdmitProviderId = reader["admit_provider_id"].GetNullableSysGuidSafe();
            encounter.AdmitProviderName = reader["admit_provider_name"].ToString();
            encounter.Consult1ProviderId = reader["consult1_provider_id"].GetNullableSysGuidSafe();
            encounter.Consult1ProviderName = reader["consult1_provider_name"].ToString();
            encounter.Consult2ProviderId = reader["consult2_provider_id"].GetNullableSysGuidSafe();
            encounter.Consult2ProviderName = reader["consult2_provider_name"].ToString();
            encounter.ReferProviderId = reader["refer_provider_id"].GetNullableSysGuidSafe(); 
            encounter.ReferProviderName = reader["refer_provider_name"].ToString();
            encounter.ReferLocationId = reader["refer_location_id"].GetNullableSysGuidSafe(); 
            encounter.PatientTypeId = reader["patient_type_id"].GetNullableSysGuidSafe();
            // Many date columns from here on are kept as the text ToString produces, not parsed,
            // so their format follows the reader's default conversion.
            encounter.AdmitDate = reader["admit_date"].ToString();
            encounter.DischargeDate = reader["discharge_date"].ToString();
            encounter.AccidentCode = reader["accident_code"].ToString();
            encounter.FinalBillDate = reader["final_bill_date"].ToString();
            encounter.LastBillDate = reader["last_bill_date"].ToString();
            encounter.PatRespDate = reader["pat_resp_date"].ToString();
            encounter.BudgetIndicator = reader["budget_ind"].GetBooleanSafe();
            encounter.BadDebtPrelistDate = reader["bad_debt_prelist_date"].ToString();
            encounter.LastStatementDate = reader["last_statement_date"].ToString();
            encounter.PreListIndicator = reader["pre_list_ind"].GetBooleanSafe();
            encounter.PreListEffDate = reader["pre_list_eff_date"].ToString();
            encounter.AgencyId = reader["agency_id"].GetNullableSysGuidSafe(); 
            encounter.SendCollLetterIndicator = reader["send_coll_letter_ind"].GetBooleanSafe();
            encounter.CollectionLetterId = reader["collection_letter_id"].GetNullableSysGuidSafe();
            encounter.SimPromptIndicator = reader["sim_prompt_ind"].GetBooleanSafe();
            encounter.FollowupDate = reader["followup_date"].ToString();
            encounter.FollowupIndicator = reader["followup_ind"].GetBooleanSafe();
            encounter.HomeboundIndicator = reader["homebound_ind"].GetBooleanSafe();
            encounter.ReinstateDate = reader["reinstate_date"].ToString();
            encounter.BillHoldDate = reader["bill_hold_date"].ToString();
            encounter.TypeOfBill = reader["type_of_bill"].ToString();
            encounter.SupervisorProviderId = reader["supervisor_provider_id"].GetNullableSysGuidSafe();
            encounter.CheckinDatetime = reader["checkin_datetime"].GetNullableDateTimeSafe();
            encounter.CheckoutDatetime = reader["checkout_datetime"].GetNullableDateTimeSafe();
            encounter.Ub92EncounterIndicator = reader["ub92_enc_ind"].GetBooleanSafe();
            encounter.Ub92LinkedEncounterId = reader["ub92_linked_enc_id"].GetNullableSysGuidSafe();
            encounter.UdBillingCollections1 = reader["ud_billing_collections1"].ToString();
            encounter.UdBillingCollections2 = reader["ud_billing_collections2"].ToString();
            encounter.UdBillingCollections3 = reader["ud_billing_collections3"].ToString();
            encounter.UdBillingCollections4 = reader["ud_billing_collections4"].ToString();
            encounter.ServiceAuthExcepCd = reader["service_auth_excep_cd"].ToString();
            encounter.SameSimilarSympDate = reader["same_similar_symp_date"].ToString();
            encounter.LastPrintStatementDate = reader["last_print_statement_date"].ToString();
            encounter.SpecialProgramCode = reader["special_program_code"].ToString();
            encounter.BadDebtStatusId = reader["bad_debt_status_id"].GetNullableSysGuidSafe();
            encounter.SlidingFeeActionIndicator = reader["sliding_fee_action_ind"].GetBooleanSafe();
            encounter.LastSeenDate = reader["last_seen_date"].ToString();
            encounter.DelayReasonCd = reader["delay_reason_cd"].ToString();
            encounter.EpsdtRefCondCode = reader["epsdt_ref_cond_code"].ToString();
            encounter.SimExtPromptIndicator = reader["sim_ext_prompt_ind"].GetBooleanSafe();
            encounter.OldEncounterId = reader["old_enc_id"].ToString();
            encounter.Height = reader["height"].GetNullableDecimal();
            encounter.Weight = reader["weight"].GetNullableDecimal();
            encounter.Temperature = reader["temperature"].GetNullableDecimal();
            encounter.UdClinical1 = reader["ud_clinical1"].ToString();
            encounter.UdClinical2 = reader["ud_clinical2"].ToString();
            encounter.UdClinical3 = reader["ud_clinical3"].ToString();
            encounter.UdClinical4 = reader["ud_clinical4"].ToString();
            encounter.FqhcEncounterIndicator = reader["fqhc_enc_ind"].GetBooleanSafe();
            encounter.OutsourceExemptIndicator = reader["outsource_exempt_ind"].GetBooleanSafe();
            encounter.EpsdtRefCode = reader["epsdt_ref_code"].ToString();
            encounter.IncidentToEncounterIndicator = reader["incident_to_enc_ind"].GetBooleanSafe();
            encounter.FamilyPlanningIndicator = reader["family_planning_ind"].GetBooleanSafe();           
            encounter.EligDataCheckIndicator = reader["elig_data_check_ind"].GetBooleanSafe();
            encounter.EligibilityId = reader["eligibility_id"].GetNullableSysGuidSafe(); 
            encounter.PwkReportTypeCd = reader["pwk_report_type_cd"].ToString();
            encounter.PwkReportTransCd = reader["pwk_report_trans_cd"].ToString();
            encounter.PwkAttachCtrlNumber = reader["pwk_attach_ctrl_nbr"].ToString();
            encounter.EpsdtEncounterCode = reader["epsdt_enc_code"].ToString();
            encounter.EpsdtEncounterCodeOther = reader["epsdt_enc_code_other"].ToString();
            encounter.FqhcDirtyIndicator = reader["fqhc_dirty_ind"].GetBooleanSafe();
            encounter.FqhcUpdateDate = reader["fqhc_update_date"].ToString();
            encounter.MrktPlanId = reader["mrkt_plan_id"].GetNullableSysGuidSafe(); 
            encounter.MrktSourceId = reader["mrkt_source_id"].GetNullableSysGuidSafe(); 
            encounter.MrktComments = reader["mrkt_comments"].ToString();
            encounter.MrktDetails = reader["mrkt_details"].ToString();
            encounter.MrktSourceType = reader["mrkt_source_type"].GetNullableInt32();
            encounter.InitTreatmentDate = reader["init_treatment_date"].ToString();
            encounter.TerErBillingStatus = reader["ter_er_billing_status"].ToString();
            encounter.Ub92InitialEncounterId = reader["ub92_initial_enc_id"].GetNullableSysGuidSafe();
            // TaxRateIndicator and EncounterTaxRateIndicator read the same columns that
            // UpdateTaxRateIndicators writes and TaxMode checks.
            encounter.TaxRateIndicator = reader["tax_rate_ind"].GetBooleanSafe();
            encounter.CheckinDatetimeTimeZone = reader["checkin_datetime_tz"].GetNullableInt16();
            encounter.CheckoutDatetimeTimeZone = reader["checkout_datetime_tz"].GetNullableInt16();
            encounter.EncounterTaxRateIndicator = reader["enc_tax_rate_ind"].GetBooleanSafe();
            encounter.UdsHomelessStatusId = reader["uds_homeless_status_id"].GetNullableSysGuidSafe(); 
            encounter.PwkReportTypeCd2 = reader["pwk_report_type_cd_2"].ToString();
            encounter.PwkReportTransCd2 = reader["pwk_report_trans_cd_2"].ToString();
            encounter.PwkAttachCtrlNbr2 = reader["pwk_attach_ctrl_nbr_2"].ToString();
            encounter.PwkReportTypeCd3 = reader["pwk_report_type_cd_3"].ToString();
            encounter.PwkReportTransCd3 = reader["pwk_report_trans_cd_3"].ToString();
            encounter.PwkAttachCtrlNbr3 = reader["pwk_attach_ctrl_nbr_3"].ToString();
            encounter.PwkReportTypeCd4 = reader["pwk_report_type_cd_4"].ToString();
            encounter.PwkReportTransCd4 = reader["pwk_report_trans_cd_4"].ToString();
            encounter.PwkAttachCtrlNbr4 = reader["pwk_attach_ctrl_nbr_4"].ToString();
            encounter.PwkReportTypeCd5 = reader["pwk_report_type_cd_5"].ToString();
            encounter.PwkReportTransCd5 = reader["pwk_report_trans_cd_5"].ToString();
            encounter.PwkAttachCtrlNbr5 = reader["pwk_attach_ctrl_nbr_5"].ToString();
            encounter.PwkReportTypeCd6 = reader["pwk_report_type_cd_6"].ToString();
            encounter.PwkReportTransCd6 = reader["pwk_report_trans_cd_6"].ToString();
            encounter.PwkAttachCtrlNbr6 = reader["pwk_attach_ctrl_nbr_6"].ToString();
            encounter.PwkReportTypeCd7 = reader["pwk_report_type_cd_7"].ToString();
            encounter.PwkReportTransCd7 = reader["pwk_report_trans_cd_7"].ToString();
            encounter.PwkAttachCtrlNbr7 = reader["pwk_attach_ctrl_nbr_7"].ToString();
            encounter.PwkReportTypeCd8 = reader["pwk_report_type_cd_8"].ToString();
            encounter.PwkReportTransCd8 = reader["pwk_report_trans_cd_8"].ToString();
            encounter.PwkAttachCtrlNbr8 = reader["pwk_attach_ctrl_nbr_8"].ToString();
            encounter.PwkReportTypeCd9 = reader["pwk_report_type_cd_9"].ToString();
            encounter.PwkReportTransCd9 = reader["pwk_report_trans_cd_9"].ToString();
            encounter.PwkAttachCtrlNbr9 = reader["pwk_attach_ctrl_nbr_9"].ToString();
            encounter.PwkReportTypeCd10 = reader["pwk_report_type_cd_10"].ToString();
            encounter.PwkReportTransCd10 = reader["pwk_report_trans_cd_10"].ToString();
            encounter.PwkAttachCtrlNbr10 = reader["pwk_attach_ctrl_nbr_10"].ToString();
            encounter.VisionCodeCategory = reader["vision_code_category"].ToString();
            encounter.VisionConditionIndCd = reader["vision_condition_ind_cd"].ToString();
            encounter.VisionCodeCategory2 = reader["vision_code_category_2"].ToString();
            encounter.VisionConditionIndCd2 = reader["vision_condition_ind_cd_2"].ToString();
            encounter.VisionCodeCategory3 = reader["vision_code_category_3"].ToString();
            encounter.VisionConditionIndCd3 = reader["vision_condition_ind_cd_3"].ToString();
            encounter.NotAssignedProvElecInd = reader["not_assigned_prov_elec_ind"].GetBooleanSafe();
            encounter.HearingVisionRxDate = reader["hearing_vision_rx_date"].ToString();
            encounter.StatementCounter = reader["statement_counter"].GetInt32();
            encounter.PrimaryEncounterRateSIM = reader["prim_enc_rate_sim"].ToString();
            encounter.SecondaryEncounterRateSIM = reader["sec_enc_rate_sim"].ToString();
            encounter.TertiaryEncounterRateSIM = reader["ter_enc_rate_sim"].ToString();
            encounter.PrimaryEncounterRateAmt = reader["prim_enc_rate_amt"].GetDecimal();
            encounter.SecondaryEncounterRateAmt = reader["sec_enc_rate_amt"].GetDecimal();
            encounter.TertiaryEncounterRateAmt = reader["ter_enc_rate_amt"].GetDecimal();
            encounter.PMIndicator = reader["pm_ind"].GetBooleanSafe();
            // This is null from Read's query and holds the joined payer_id from
            // ReadWithEncounterPayer, so one mapper serves both queries.
            encounter.EncounterPayerId = reader["encounter_payer_id"].GetNullableSysGuidSafe();
            return encounter;
        }

        /// <summary>
        /// Builds the plain encounter SELECT, appends the caller's condition when there is one, and
        /// collects the mapped rows into a list. The where text is inserted into the SQL as given,
        /// with values supplied through parameters.
        /// </summary>
        private IEnumerable<PatientEncounterData> Read(string where, params SmartParam[] parameters)
        {
            List<PatientEncounterData> ret = new List<PatientEncounterData>();
            // The constant null column gives FromReader an encounter_payer_id to read even though
            // this query joins no payer table.
            string sql = " SELECT e.*, null as encounter_payer_id FROM patient_encounter e";

            // Null or empty where text leaves the query unfiltered, which GetAll relies on to
            // return every row.
            if (!string.IsNullOrEmpty(where))
            {
                sql += " WHERE " + where;
            }

            // The rows are fully read into the list before a self-managed client is disposed, so
            // the returned list stays valid afterwards.
            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteRead(ret, sql, client, parameters);
                }
            }
            else
            {
                ret = ExecuteRead(ret, sql, _dbClient, parameters);
            }
            return ret;
        }

        /// <summary>
        /// Same as Read but joins encounter_payer to fill EncounterPayerId. The base SQL already
        /// has a WHERE clause, so the caller's condition is appended with AND.
        /// </summary>
        private IEnumerable<PatientEncounterData> ReadWithEncounterPayer(string where, params SmartParam[] parameters)
        {
            List<PatientEncounterData> ret = new List<PatientEncounterData>();
            // A left outer join is used, but the cob=1 condition in WHERE also filters the joined
            // rows, so the result depends on rows that pass that test.
            string sql = @"SELECT e.*, p.payer_id as encounter_payer_id FROM patient_encounter e left outer JOIN encounter_payer p on e.enc_id=p.enc_id 
                            WHERE cob=1";

            if (!string.IsNullOrEmpty(where))
            {
                // The caller's fragment is joined with AND, so it must name columns unambiguously
                // across both tables, as GetWithEncounterPayer does with e.enc_id.
                sql += " AND " + where;
            }

            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteRead(ret, sql, client, parameters);
                }
            }
            else
            {
                ret = ExecuteRead(ret, sql, _dbClient, parameters);
            }
            return ret;
        }

        /// <summary>
        /// Appends one mapped object per row to the list it is given and returns that same list, so
        /// Read and ReadWithEncounterPayer simply reassign it. The reader is disposed when the loop
        /// ends, whether it finishes normally or fails partway.
        /// </summary>
        private List<PatientEncounterData> ExecuteRead(List<PatientEncounterData> ret, string sql, DatabaseClient client,  SmartParam[] parameters)
        {
            using (var reader = new SmartDataReader(sql, client, parameters))
            {
                while (reader.Read())
                {
                    // Rows are mapped one at a time as the reader advances, so FromReader always
                    // sees the current row only.
                    ret.Add(FromReader(reader));
                }
            }

            return ret;
        }
    }
}
