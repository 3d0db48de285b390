/*
 * Stores and loads rows of the patient_procedure table as PatientProcedureData objects. Every
 * public method goes through a DatabaseClient. If one was injected, that client is used; otherwise
 * a short-lived client is opened per call from InstanceMgr.ProcessInstance and disposed when the
 * call ends. Reads share one path: a public getter passes a WHERE fragment plus parameters to Read
 * or ReadSingle. That builds a SELECT * statement, runs it through a SmartDataReader, and maps
 * each row with FromReader. Add sends a single parameterized INSERT that names every column the
 * mapper reads back.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;
using System.Data;
using static GalraNo.Data.DBCommand;


namespace GalraNo.DataAccess.FinancialTransaction
{
    /// <summary>
    /// Data access for patient procedure records behind IPatientProcedureDataAccess. The class
    /// holds no state besides the optional client, so it keeps no cache and each call goes to the
    /// database.
    /// </summary>
    public class PatientProcedureDataAccess : IPatientProcedureDataAccess
    {
        /// <summary>
        /// When this stays null, each operation creates and disposes its own DatabaseClient. When
        /// set, every operation runs on this shared client and never disposes it, so its lifetime
        /// belongs to whoever passed it in.
        /// </summary>
        private DatabaseClient _dbClient = null;

        /// <summary>
        /// Leaves _dbClient null. Each later call then opens its own client from
        /// InstanceMgr.ProcessInstance, so separate calls do not share a connection object.
        /// </summary>
        public PatientProcedureDataAccess()
        {

        }

        /// <summary>
        /// Use this overload when several calls must run over one client the caller controls. The
        /// instance only borrows the client: none of the methods below wrap it in a using block.
        /// </summary>
        public PatientProcedureDataAccess(DatabaseClient dbClient)
        {
            // The value is stored as given. A null argument gives the same behaviour as the
            // parameterless constructor, because every method tests _dbClient for null before
            // choosing a client.
            _dbClient = dbClient;

        }

        /// <summary>
        /// Gets the items.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<PatientProcedureData> GetAll()
        {
            // An empty filter makes Read skip the WHERE clause entirely, so every row in
            // patient_procedure is loaded and mapped. The result is a fully built list, and it is
            // empty when the table has no rows.
            return Read(string.Empty); 
        }

        /// <summary>
        /// Returns every procedure row whose cpt4_code_id equals the given code. When nothing
        /// matches, the result is an empty list, never null.
        /// </summary>
        public IEnumerable<PatientProcedureData> GetByCpt4Code(String cpt4Code)
        {
            // The code value travels as a parameter and is not spliced into the SQL. Only the
            // fixed text "cpt4_code_id = @cpt4_code_id" is appended after WHERE. For example, a
            // code of "99213" becomes SELECT * FROM patient_procedure WHERE cpt4_code_id =
            // @cpt4_code_id, with @cpt4_code_id bound to "99213".
            return Read("cpt4_code_id = @cpt4_code_id", new SmartParam("@cpt4_code_id", cpt4Code));
        }

        /// <summary>
        /// Gets the items.
        /// </summary>
        /// <param name="uniqueId">The unique id.</param>
        /// <returns></returns>
        public PatientProcedureData GetByUniqueId(Guid uniqueId)
        {
            // Matches on uniq_id and maps only the first row the reader returns. If no row
            // matches, ReadSingle hands back a freshly constructed, unpopulated
            // PatientProcedureData instead of null. Callers therefore have to inspect the returned
            // object's fields to tell that nothing was found.
            return ReadSingle("uniq_id = @uniq_id", new SmartParam("@uniq_id", uniqueId));
        }

        /// <summary>
        /// Inserts one row built from the given object and returns nothing. Whatever
        /// DatabaseClient.ExecuteNonQuery raises on failure reaches the caller unchanged. The
        /// method reads patientProcedureData on its very first parameter, so the object must not be
        /// null.
        /// </summary>
        public void Add(PatientProcedureData patientProcedureData)
        {
            // The column list and the VALUES list are matched by position, so adding or removing a
            // column means editing both lists at the same spot. Each @name here also needs a
            // SmartParam with exactly the same name below. Two placeholders do not echo their
            // column names: @create_timezone_timestamp feeds create_timestamp_tz and
            // @modify_timezone_timestamp feeds modify_timestamp_tz.
            var sql = @"INSERT INTO patient_procedure
                               (uniq_id
                               , enterprise_id
                               , practice_id
                               , person_id
                               , enc_id
                               , service_item_lib_id
                               , service_item_group_name
                               , service_item_group_seq_num
                               , service_item_id
                               , service_item_desc
                               , cpt4_code_id
                               , service_date
                               , provider_id
                               , referring_provider_id
                               , referring_provider_name
                               , assisting_provider_id
                               , date_resolved
                               , modifier_id_1
                               , modifier_id_2
                               , modifier_id_3
                               , modifier_id_4
                               , diagnosis_code_id_1
                               , diagnosis_code_lib_id_1
                               , diagnosis_code_id_2
                               , diagnosis_code_lib_id_2
                               , diagnosis_code_id_3
                               , diagnosis_code_lib_id_3
                               , diagnosis_code_id_4
                               , diagnosis_code_lib_id_4
                               , place_of_service
                               , accept_assign_ind
                               , units
                               , location_id
                               , payer_id
                               , amount
                               , suppress_billing_ind
                               , tooth
                               , surface
                               , quadrant
                               , old_uniq_id
                               , delete_ind
                               , note
                               , created_by
                               , modified_by
                               , create_timestamp
                               , modify_timestamp
                               , start_time
                               , stop_time
                               , total_time
                               , base_unit
                               , alt_code
                               , anesthesia_billing_ind
                               , diagnosis_code_id_5
                               , diagnosis_code_lib_id_5
                               , diagnosis_code_id_6
                               , diagnosis_code_lib_id_6
                               , diagnosis_code_id_7
                               , diagnosis_code_lib_id_7
                               , diagnosis_code_id_8
                               , diagnosis_code_lib_id_8
                               , source_product_id
                               , create_timestamp_tz
                               , modify_timestamp_tz
                               , rx_on_file_ind
                               , national_drug_code)
                           VALUES
                               (@uniq_id
                               , @enterprise_id
                               , @practice_id
                               , @person_id
                               , @enc_id
                               , @service_item_lib_id
                               , @service_item_group_name
                               , @service_item_group_seq_num
                               , @service_item_id
                               , @service_item_desc
                               , @cpt4_code_id
                               , @service_date
                               , @provider_id
                               , @referring_provider_id
                               , @referring_provider_name
                               , @assisting_provider_id
                               , @date_resolved
                               , @modifier_id_1
                               , @modifier_id_2
                               , @modifier_id_3
                               , @modifier_id_4
                               , @diagnosis_code_id_1
                               , @diagnosis_code_lib_id_1
                               , @diagnosis_code_id_2
                               , @diagnosis_code_lib_id_2
                               , @diagnosis_code_id_3
                               , @diagnosis_code_lib_id_3
                               , @diagnosis_code_id_4
                               , @diagnosis_code_lib_id_4
                               , @place_of_service
                               , @accept_assign_ind
                               , @units
                               , @location_id
                               , @payer_id
                               , @amount
                               , @suppress_billing_ind
                               , @tooth
                               , @surface
                               , @quadrant
                               , @old_uniq_id
                               , @delete_ind
                               , @note
                               , @created_by
                               , @modified_by
                               , @create_timestamp
                               , @modify_timestamp
                               , @start_time
                               , @stop_time
                               , @total_time
                               , @base_unit
                               , @alt_code
                               , @anesthesia_billing_ind
                               , @diagnosis_code_id_5
                               , @diagnosis_code_lib_id_5
                               , @diagnosis_code_id_6
                               , @diagnosis_code_lib_id_6
                               , @diagnosis_code_id_7
                               , @diagnosis_code_lib_id_7
                               , @diagnosis_code_id_8
                               , @diagnosis_code_lib_id_8
                               , @source_product_id
                               , @create_timezone_timestamp
                               , @modify_timezone_timestamp
                               , @rx_on_file_ind
                               , @national_drug_code)";

            // Every parameter is created with an explicit DbDataTypes value and
            // ParameterDirection.Input. The types are set explicitly here for each value.
            var parameters = new List<SmartParam>();

            // uniq_id is taken straight from the object and not generated here. The caller must
            // assign it before calling Add, and GetByUniqueId later looks the row up by this same
            // value.
            parameters.Add(new SmartParam("@uniq_id", patientProcedureData.UniqId, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@enterprise_id", patientProcedureData.EnterpriseId, DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@practice_id", patientProcedureData.PracticeId, DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@person_id", patientProcedureData.PersonId, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@enc_id", patientProcedureData.EncounterId, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@service_item_lib_id", patientProcedureData.ServiceItemLibId, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@service_item_group_name", patientProcedureData.ServiceItemGroupName, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@service_item_group_seq_num", patientProcedureData.ServiceItemGroupSeqNum, DbDataTypes.Integer, ParameterDirection.Input));
            parameters.Add(new SmartParam("@service_item_id", patientProcedureData.ServiceItemId, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@service_item_desc", patientProcedureData.ServiceItemDesc, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@cpt4_code_id", patientProcedureData.Cpt4CodeId, DbDataTypes.Char, ParameterDirection.Input));
            // ServiceDate is turned into text by Utilities.FormatDateToString and sent as Char.
            // Whatever format that helper produces is what lands in the column. FromReader reads
            // the column back with GetNullableDateTimeSafe.
            parameters.Add(new SmartParam("@service_date", Utilities.FormatDateToString(patientProcedureData.ServiceDate), DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@provider_id", patientProcedureData.ProviderId, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@referring_provider_id", patientProcedureData.ReferringProviderId, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@referring_provider_name", patientProcedureData.ReferringProviderName, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@assisting_provider_id", patientProcedureData.AssistingProviderId, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            // DateResolved is already a string on the data object, so it is passed through
            // unchanged. FromReader also reads date_resolved back with ToString, so the value
            // round-trips as text.
            parameters.Add(new SmartParam("@date_resolved", patientProcedureData.DateResolved, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@modifier_id_1", patientProcedureData.ModifierId1, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@modifier_id_2", patientProcedureData.ModifierId2, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@modifier_id_3", patientProcedureData.ModifierId3, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@modifier_id_4", patientProcedureData.ModifierId4, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_id_1", patientProcedureData.DiagnosisCodeId1, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_lib_id_1", patientProcedureData.DiagnosisCodeLibId1, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_id_2", patientProcedureData.DiagnosisCodeId2, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_lib_id_2", patientProcedureData.DiagnosisCodeLibId2, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_id_3", patientProcedureData.DiagnosisCodeId3, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_lib_id_3", patientProcedureData.DiagnosisCodeLibId3, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_id_4", patientProcedureData.DiagnosisCodeId4, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_lib_id_4", patientProcedureData.DiagnosisCodeLibId4, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@place_of_service", patientProcedureData.PlaceOfService, DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@accept_assign_ind", patientProcedureData.AcceptAssignIndicator, DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@units", patientProcedureData.Units, DbDataTypes.Integer, ParameterDirection.Input));
            parameters.Add(new SmartParam("@location_id", patientProcedureData.LocationId, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@payer_id", patientProcedureData.PayerId, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@amount", patientProcedureData.Amount, DbDataTypes.Decimal, ParameterDirection.Input));
            parameters.Add(new SmartParam("@suppress_billing_ind", patientProcedureData.SuppressBillingInd, DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@tooth", patientProcedureData.Tooth, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@surface", patientProcedureData.Surface, DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@quadrant", patientProcedureData.Quadrant, DbDataTypes.String, ParameterDirection.Input));
            // OldUniqueId is sent as an integer and read back with GetNullableInt32.
            parameters.Add(new SmartParam("@old_uniq_id", patientProcedureData.OldUniqueId, DbDataTypes.Integer, ParameterDirection.Input));
            // The boolean DeleteIndicator is stored as a single character: true is written as 'Y'
            // and false as 'N'. FromReader turns the stored character back into a bool with
            // GetBooleanSafe.
            parameters.Add(new SmartParam("@delete_ind", patientProcedureData.DeleteIndicator ? 'Y' : 'N', DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@note", patientProcedureData.Note, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@created_by", patientProcedureData.CreatedBy, DbDataTypes.Integer, ParameterDirection.Input));
            parameters.Add(new SmartParam("@modified_by", patientProcedureData.ModifiedBy, DbDataTypes.Integer, ParameterDirection.Input));
            // Both audit timestamps come from the caller and are not stamped here. Whatever
            // DateTime values the object carries at this point are exactly what gets saved.
            parameters.Add(new SmartParam("@create_timestamp", patientProcedureData.CreateTimestamp, DbDataTypes.DateTime, ParameterDirection.Input));
            parameters.Add(new SmartParam("@modify_timestamp", patientProcedureData.ModifyTimestamp, DbDataTypes.DateTime, ParameterDirection.Input));
            parameters.Add(new SmartParam("@start_time", patientProcedureData.StartTime, DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@stop_time", patientProcedureData.StopTime, DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@total_time", patientProcedureData.TotalTime, DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@base_unit", patientProcedureData.BaseUnit, DbDataTypes.Integer, ParameterDirection.Input));
            parameters.Add(new SmartParam("@alt_code", patientProcedureData.AltCode, DbDataTypes.Char, ParameterDirection.Input));
            // Stored the same way as delete_ind: true becomes 'Y' and false becomes 'N'.
            // FromReader reads it back with GetBooleanSafe.
            parameters.Add(new SmartParam("@anesthesia_billing_ind", patientProcedureData.AnesthesiaBillingIndicator ? 'Y' : 'N', DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_id_5", patientProcedureData.DiagnosisCodeId5, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_lib_id_5", patientProcedureData.DiagnosisCodeLibId5, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_id_6", patientProcedureData.DiagnosisCodeId6, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_lib_id_6", patientProcedureData.DiagnosisCodeLibId6, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_id_7", patientProcedureData.DiagnosisCodeId7, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_lib_id_7", patientProcedureData.DiagnosisCodeLibId7, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_id_8", patientProcedureData.DiagnosisCodeId8, DbDataTypes.Char, ParameterDirection.Input));
            parameters.Add(new SmartParam("@diagnosis_code_lib_id_8", patientProcedureData.DiagnosisCodeLibId8, DbDataTypes.Uniqueidentifier, ParameterDirection.Input));
            parameters.Add(new SmartParam("@source_product_id", patientProcedureData.SourceProductId, DbDataTypes.Char, ParameterDirection.Input));
            // The value bound to this oddly named parameter ends up in create_timestamp_tz,
            // because the INSERT places @create_timezone_timestamp in that column's position. It
            // is typed DbDataTypes.Int, whereas the other integer parameters use
            // DbDataTypes.Integer.
            parameters.Add(new SmartParam("@create_timezone_timestamp", patientProcedureData.CreateTimestampTz, DbDataTypes.Int, ParameterDirection.Input));
            parameters.Add(new SmartParam("@modify_timezone_timestamp", patientProcedureData.ModifyTimestampTz, DbDataTypes.Int, ParameterDirection.Input));
            // Unlike the two flags above, RxOnFileIndicator is a string on the data object. It is
            // sent as-is, with no Y/N conversion.
            parameters.Add(new SmartParam("@rx_on_file_ind", patientProcedureData.RxOnFileIndicator, DbDataTypes.String, ParameterDirection.Input));
            parameters.Add(new SmartParam("@national_drug_code", patientProcedureData.NationalDrugCode, DbDataTypes.Char, ParameterDirection.Input));

            // This is the same client choice Read and ReadSingle make. With no injected client, a
            // temporary one is created for this single insert.
            if (_dbClient == null)
            {
                // The using block disposes the temporary client once the insert finishes or
                // throws, so no connection object outlives the call.
                using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    client.ExecuteNonQuery(sql, parameters.ToArray());
                }
            }
            else
            {
                // The injected client runs the insert and is left open for the caller's later use.
                _dbClient.ExecuteNonQuery(sql, parameters.ToArray());
            }
        }

        /// <summary>
        /// Builds a procedure from the reader.
        /// </summary>
        /// <param name="reader">The reader.</param>
        /// <returns></returns>
        private PatientProcedureData FromReader(SmartDataReader reader)
        {
            // Turns the reader's current row into a new PatientProcedureData, looking each value
            // up by column name rather than position. The conversion helper chosen for each field
            // follows the property's type. Id columns become Guid or nullable Guid, counts and
            // user ids become int or nullable int, amount becomes nullable decimal, and the Y/N
            // flag columns become bool. Text columns mostly go through ToString. A new column
            // added to the table must be added here, in Add's column list and in its parameters to
            // round-trip.
            var procData = new PatientProcedureData
                {
                    UniqId = reader["uniq_id"].GetSysGuidSafe(),
                    EnterpriseId = reader["enterprise_id"].GetString(),
                    PracticeId = reader["practice_id"].GetString(),
                    PersonId = reader["person_id"].GetNullableSysGuidSafe(),
                    EncounterId = reader["enc_id"].GetNullableSysGuidSafe(),
                    ServiceItemLibId = reader["service_item_lib_id"].GetSysGuidSafe(),
                    ServiceItemGroupName = reader["service_item_group_name"].ToString(),
                    ServiceItemGroupSeqNum = reader["service_item_group_seq_num"].GetNullableInt32(),
                    ServiceItemId = reader["service_item_id"].GetString(),
                    ServiceItemDesc = reader["service_item_desc"].ToString(),
                    Cpt4CodeId = reader["cpt4_code_id"].ToString(),
                    ServiceDate = reader["service_date"].GetNullableDateTimeSafe(),
                    ProviderId = reader["provider_id"].GetNullableSysGuidSafe(),
                    ReferringProviderId = reader["referring_provider_id"].GetNullableSysGuidSafe(),
                    ReferringProviderName = reader["referring_provider_name"].GetString(),
                    AssistingProviderId = reader["assisting_provider_id"].GetNullableSysGuidSafe(),
                    DateResolved = reader["date_resolved"].ToString(),
                    ModifierId1 = reader["modifier_id_1"].ToString(),
                    ModifierId2 = reader["modifier_id_2"].ToString(),
                    ModifierId3 = reader["modifier_id_3"].ToString(),
                    ModifierId4 = reader["modifier_id_4"].ToString(),
                    DiagnosisCodeId1 = reader["diagnosis_code_id_1"].ToString(),
                    DiagnosisCodeLibId1 = reader["diagnosis_code_lib_id_1"].GetNullableSysGuidSafe(),
                    DiagnosisCodeId2 = reader["diagnosis_code_id_2"].ToString(),
                    DiagnosisCodeLibId2 = reader["diagnosis_code_lib_id_2"].GetNullableSysGuidSafe(),
                    DiagnosisCodeId3 = reader["diagnosis_code_id_3"].ToString(),
                    DiagnosisCodeLibId3 = reader["diagnosis_code_lib_id_3"].GetNullableSysGuidSafe(),
                    DiagnosisCodeId4 = reader["diagnosis_code_id_4"].ToString(),
                    DiagnosisCodeLibId4 = reader["diagnosis_code_lib_id_4"].GetNullableSysGuidSafe(),
                    PlaceOfService = reader["place_of_service"].GetNullableString(),
                    AcceptAssignIndicator = reader["accept_assign_ind"].ToString(),
                    Units = reader["units"].GetNullableInt32(),
                    LocationId = reader["location_id"].GetNullableSysGuidSafe(),
                    PayerId = reader["payer_id"].GetNullableSysGuidSafe(),
                    Amount = reader["amount"].GetNullableDecimal(),
                    SuppressBillingInd = reader["suppress_billing_ind"].ToString(),
                    Tooth = reader["tooth"].ToString(),
                    Surface = reader["surface"].ToString(),
                    Quadrant = reader["quadrant"].ToString(),
                    OldUniqueId = reader["old_uniq_id"].GetNullableInt32(),
                    DeleteIndicator = reader["delete_ind"].GetBooleanSafe(),
                    Note = reader["note"].ToString(),
                    CreatedBy = reader["created_by"].GetNullableInt32(),
                    ModifiedBy = reader["modified_by"].GetInt32Safe(),
                    CreateTimestamp = reader["create_timestamp"].GetDateTimeSafe(),
                    ModifyTimestamp = reader["modify_timestamp"].GetDateTime(),
                    StartTime = reader["start_time"].ToString(),
                    StopTime = reader["stop_time"].ToString(),
                    TotalTime = reader["total_time"].ToString(),
                    BaseUnit = reader["base_unit"].GetNullableInt32(),
                    AltCode = reader["alt_code"].ToString(),
                    AnesthesiaBillingIndicator = reader["anesthesia_billing_ind"].GetBooleanSafe(),
                    DiagnosisCodeId5 = reader["diagnosis_code_id_5"].ToString(),
                    DiagnosisCodeLibId5 = reader["diagnosis_code_lib_id_5"].GetNullableSysGuidSafe(),
                    DiagnosisCodeId6 = reader["diagnosis_code_id_6"].ToString(),
                    DiagnosisCodeLibId6 = reader["diagnosis_code_lib_id_6"].GetNullableSysGuidSafe(),
                    DiagnosisCodeId7 = reader["diagnosis_code_id_7"].ToString(),
                    DiagnosisCodeLibId7 = reader["diagnosis_code_lib_id_7"].GetNullableSysGuidSafe(),
                    DiagnosisCodeId8 = reader["diagnosis_code_id_8"].ToString(),
                    DiagnosisCodeLibId8 = reader["diagnosis_code_lib_id_8"].GetNullableSysGuidSafe(),
                    SourceProductId = reader["source_product_id"].ToString(),
                    CreateTimestampTz = reader["create_timestamp_tz"].GetInt32Safe(),
                    ModifyTimestampTz = reader["modify_timestamp_tz"].GetNullableInt32(),
                    RxOnFileIndicator = reader["rx_on_file_ind"].ToString(),
                    NationalDrugCode = reader["national_drug_code"].ToString()
                };
            // A new object is built for every row, so the instances returned by Read do not share
            // any state with each other.
            return procData;
        }

        /// <summary>
        /// Reads the specified where.
        /// </summary>
        /// <param name="where">The where.</param>
        /// <param name="parameters">The parameters.</param>
        /// <returns></returns>
        private IEnumerable<PatientProcedureData> Read(string where, params SmartParam[] parameters)
        {
            // Shared query path for GetAll and GetByCpt4Code. The where text is appended verbatim,
            // so values must come in through parameters, as both callers do. The list is built
            // completely before the client is disposed. Callers can therefore enumerate the result
            // after the connection is gone.
            var tx = new List<PatientProcedureData>();

            // SELECT * returns every column, and FromReader then picks the columns it needs by
            // name.
            var sql = " SELECT * FROM patient_procedure ";
            // A null or empty filter leaves the statement unfiltered. That is how GetAll returns
            // the whole table.
            if (!string.IsNullOrEmpty(where))
                sql += " WHERE " + where;

            // If no client was injected, a temporary one is opened for this read and disposed
            // right after it.
            if (_dbClient == null)
            {
                // ExecuteRead has already drained the reader into a list before this using block
                // ends, so disposing the client cannot cut off the returned data.
                using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    tx = ExecuteRead(parameters, sql, client);
                }
            }
            else
            {
                // The injected client runs the query and stays open afterwards.
                tx = ExecuteRead(parameters, sql, _dbClient);
            }

            // The list is never null: a query that matches nothing gives an empty list.
            return tx;
        }

        /// <summary>
        /// Executes the read.
        /// </summary>
        /// <param name="parameters">The parameters.</param>
        /// <param name="sql">The SQL.</param>
        /// <param name="client">The client.</param>
        /// <returns></returns>
        private List<PatientProcedureData> ExecuteRead(SmartParam[] parameters, string sql, DatabaseClient client)
        {
            // Reads every row into memory on the given client. The connection is neither opened
            // nor closed here; that is the caller's job.
            var tx = new List<PatientProcedureData>();

            // The using block disposes the reader as soon as the loop ends or a mapping throws.
            // The caller can then reuse or dispose the client safely.
            using (var reader = new SmartDataReader(sql, client, parameters))
            {
                // Each successful Read moves to the next row. When Read returns false the loop
                // stops, so zero matching rows simply leaves the list empty.
                while (reader.Read())
                {
                    tx.Add(FromReader(reader));
                }
            }

            // The result is a concrete List that the caller fully owns.
            return tx;
        }

        /// <summary>
        /// Reads the single.
        /// </summary>
        /// <param name="where">The where.</param>
        /// <param name="parameters">The parameters.</param>
        /// <returns></returns>
        private PatientProcedureData ReadSingle(string where, params SmartParam[] parameters)
        {
            // Same statement building and client choice as Read, but only one object comes back.
            // Its starting value is an empty PatientProcedureData, and that empty object is what
            // the caller receives when no row matches.
            var tx = new PatientProcedureData();

            // No ORDER BY is added. If the filter matches several rows, which one becomes the
            // result depends on the order the database returns them in.
            var sql = " SELECT * FROM patient_procedure ";
            if (!string.IsNullOrEmpty(where))
                sql += " WHERE " + where;

            // The temporary client is created and disposed here exactly as in Read, and an
            // injected client is used as-is.
            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    tx = ExecuteReadSingle(parameters, sql, client);
                }
            }
            else
            {
                tx = ExecuteReadSingle(parameters, sql, _dbClient);
            }

            return tx;
        }

        /// <summary>
        /// Executes the read single.
        /// </summary>
        /// <param name="parameters">The parameters.</param>
        /// <param name="sql">The SQL.</param>
        /// <param name="client">The client.</param>
        /// <returns></returns>
        private PatientProcedureData ExecuteReadSingle(SmartParam[] parameters, string sql, DatabaseClient client)
        {
            // Starts from an unpopulated object so the method always returns a non-null value.
            // With zero matching rows, no field of this object is set by the reader.
            var tx = new PatientProcedureData();

            using (var reader = new SmartDataReader(sql, client, parameters))
            {
                // Reader.Read is called only once. The first row is mapped and any further
                // matching rows are ignored, so duplicates on the filter column never cause an
                // error.
                if (reader.Read())
                {
                    tx = FromReader(reader);
                }
            }

            // Returns either the mapped first row or the empty placeholder, never null.
            return tx;
        }
    }
}
