/*
 * Maps rows of the ngweb_appointment_xref table, each linking an evaluation id, a person and an
 * appointment with an optional timezone, to NgwebAppointmentXref objects, and offers typed list
 * and dictionary containers for them. Static methods run bulk updates: two point links whose
 * appointment was rescheduled at the replacement appointment, and one copies an evaluation id into
 * its linked appointments. Each static method picks Oracle or SQL Server syntax from
 * cdb.IsOracleDB. Instances are filled column by column through SetValue, and the SQL overrides
 * supply statement text plus matching named parameters for exists checks, inserts and updates. The
 * collection constructors run a filtered SELECT and hand the command to LoadFromDatabase.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.ComponentModel;
using System.Security.Principal;

using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.JALNOTIA.Appointments
{
    [Serializable]
	public class NgwebAppointmentXref : NGWebObject
	{
		private string m_EvaluationId;
		private string m_PersonId;
		private string m_AppointmentId;
        private Int32? m_Timezone;

        /// <summary>
        /// Repoints the links of one evaluation whose appointment has resched_ind = 'Y' to the
        /// replacement appointment, and returns the number of link rows ExecuteNonQuery reports.
        /// The subquery joins the old appointment ao to a non-rescheduled appointment an whose
        /// orig_appt_id is either ao's id or ao's own orig_appt_id. Example: a link points to A
        /// (rescheduled) and B has orig_appt_id = A with resched_ind 'N', so the link becomes B. If
        /// no appointment matches, the scalar subquery yields NULL and appointment_id is set to
        /// NULL. If several match, the database rejects the statement.
        /// </summary>
        public static Int32 UpdateRescheduledAppoitments(ClientDatabaseConnection cdb, string evaluationId, NGWebObject user)
        {
            try
            {
                // Both branches use the same logic. The SQL Server form needs UPDATE x ... FROM
                // ngweb_appointment_xref x so that the correlated subquery can refer to
                // x.appointment_id, which Oracle gets from the table alias on UPDATE.
                return cdb.ExecuteNonQuery(cdb.IsOracleDB ?
                    @"UPDATE ngweb_appointment_xref x
                    SET appointment_id = (
	                    SELECT an.appt_id
	                    FROM appointments ao INNER JOIN appointments an ON (ao.appt_id = an.orig_appt_id OR ao.orig_appt_id = an.orig_appt_id) AND an.resched_ind <> 'Y'
                        WHERE x.appointment_id = ao.appt_id and an.resched_ind <> 'Y'
	                    ),
                        modified_by = @modified_by, modify_timestamp = @modify_timestamp
                    WHERE evaluation_id = @evaluation_id AND delete_ind <> 'Y' and 
                    appointment_id in  (SELECT appt_id FROM appointments WHERE resched_ind = 'Y')"
                    :
                    @"UPDATE x
                    SET appointment_id = (
	                    SELECT an.appt_id
	                    FROM appointments ao INNER JOIN appointments an ON (ao.appt_id = an.orig_appt_id OR ao.orig_appt_id = an.orig_appt_id) AND an.resched_ind <> 'Y'
                        WHERE x.appointment_id = ao.appt_id and an.resched_ind <> 'Y'
	                    ),
                        modified_by = @modified_by, modify_timestamp = @modify_timestamp
                    from ngweb_appointment_xref x
                    WHERE evaluation_id = @evaluation_id AND delete_ind <> 'Y' and 
                    appointment_id in  (SELECT appt_id FROM appointments WHERE resched_ind = 'Y')",
                    new SmartParam("@evaluation_id", evaluationId),
                    new SmartParam("@modified_by", user.Id),
                    new SmartParamDateTimeUTCNow("@modify_timestamp")
                    );
            }
            catch
            {
                // Bare throw passes the database exception to the caller unchanged.
                throw;
            }
        }

        public static Int32 UpdateRescheduledAppoitments(ClientDatabaseConnection cdb, NGWebObject user)
        {
            try
            {
                return cdb.ExecuteNonQuery(cdb.IsOracleDB ?
                    @"UPDATE ngweb_appointment_xref x
                    SET appointment_id = (
	                    SELECT an.appt_id
	                    FROM appointments ao INNER JOIN appointments an ON (ao.appt_id = an.orig_appt_id OR ao.orig_appt_id = an.orig_appt_id) AND an.resched_ind <> 'Y'
                        WHERE x.appointment_id = ao.appt_id and an.resched_ind <> 'Y'
	                    ),
                        modified_by = @modified_by, modify_timestamp = @modify_timestamp
                    WHERE delete_ind <> 'Y' AND  
                    appointment_id in  (SELECT appt_id FROM appointments WHERE resched_ind = 'Y')"
                    :
                    @"UPDATE x
                    SET appointment_id = (
	                    SELECT an.appt_id
	                    FROM appointments ao INNER JOIN appointments an ON (ao.appt_id = an.orig_appt_id OR ao.orig_appt_id = an.orig_appt_id) AND an.resched_ind <> 'Y'
                        WHERE x.appointment_id = ao.appt_id and an.resched_ind <> 'Y'
	                    ),
                        modified_by = @modified_by, modify_timestamp = @modify_timestamp
                    from ngweb_appointment_xref x
                    WHERE delete_ind <> 'Y' AND  
                    appointment_id in  (SELECT appt_id FROM appointments WHERE resched_ind = 'Y')",
                    new SmartParam("@modified_by", user.Id),
                    new SmartParamDateTimeUTCNow("@modify_timestamp")
                    );
            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Writes the evaluation id into appointments.user_defined1 and sets modified_by for every
        /// non-deleted appointment linked to that evaluation by a non-deleted link row. It returns
        /// the count of appointment rows updated.
        /// </summary>
        public static Int32 ExportRequestDataToAppoitments(ClientDatabaseConnection cdb, string evaluationId, NGWebObject user)
        {
            try
            {
                // In the Oracle form, the outer IN clause limits the update to appointments that
                // have a matching link. As a result, the correlated subquery finds a row for each
                // appointment it touches. The SQL Server form reaches the same rows with an UPDATE
                // ... FROM join.
                return cdb.ExecuteNonQuery(cdb.IsOracleDB ?
                    @"UPDATE appointments a
                    SET user_defined1 = (
	                    SELECT evaluation_id
	                    FROM ngweb_appointment_xref
                        WHERE appointment_id = a.appt_id AND evaluation_id = @evaluation_id and ngweb_appointment_xref.delete_ind <> 'Y'
	                    ),
                        modified_by = @modified_by
                    WHERE delete_ind <> 'Y'
                    AND appt_id IN (SELECT appointment_id FROM ngweb_appointment_xref WHERE evaluation_id = @evaluation_id AND delete_ind <> 'Y')"
                    :
                    @"UPDATE a
                    SET user_defined1 = evaluation_id,
                    modified_by = @modified_by
                    FROM appointments a JOIN ngweb_appointment_xref xref on a.appt_id = xref.appointment_id 
                    where evaluation_id = @evaluation_id and a.delete_ind <> 'Y' and xref.delete_ind <> 'Y'",                    
                    new SmartParam("@evaluation_id", evaluationId),
                    new SmartParam("@modified_by", user.Id),
                    new SmartParamDateTimeUTCNow("@modify_timestamp")
                    );
            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }        

        #region Constructors
        /// <summary>
        /// Empty Constructor for NgwebAppointmentXref
        /// </summary>
        public NgwebAppointmentXref() : base()
        {
        // Any changes to this method should also be made in the Copy Constructor
            // Initialize members
			this.Id = string.Empty;
			// Assigning through the properties sets IsDirty on each one. Timezone starts at 0
			// here, while the other constructors allow null.
			this.EvaluationId = string.Empty;
			this.PersonId = string.Empty;
			this.AppointmentId = string.Empty;
            this.Timezone = 0;
        }

        /// <summary>
        /// Constructor for NgwebAppointmentXref with properties
        /// </summary>
        /// <param name="evaluationId"></param>
        /// <param name="personId"></param>
        /// <param name="appointmentId"></param>
        /// <param name="timezone"></param>
        public NgwebAppointmentXref(string evaluationId, string personId, string appointmentId, Int32? timezone)
        {
        // Any changes to this method should also be made in the Copy Constructor
            this.Id = Guid.NewGuid().ToString().ToUpper().Replace("-", string.Empty);
            // The Id set just above is a new GUID in upper case with its dashes removed, giving 32
            // hex characters. The three keys are stored as passed, with no null or format check,
            // and timezone may be null.
            this.EvaluationId = evaluationId;
            this.PersonId = personId;
            this.AppointmentId = appointmentId;
            this.Timezone = timezone;
        }

        /// <summary>
        /// Copy Constructor for NgwebAppointmentXref, does a deep copy of the src object
        /// </summary>
        /// <param name="src"></param>
        public NgwebAppointmentXref(NgwebAppointmentXref src) : base(src)
        {
        // Update this method when adding new properties
            this.Id = src.Id;
			// Strings are immutable and Timezone is a nullable value type, so copying these values
			// field by field leaves the copy independent of src.
			this.EvaluationId = src.EvaluationId;
			this.PersonId = src.PersonId;
			this.AppointmentId = src.AppointmentId;
            this.Timezone = src.Timezone;
        }

        /// <summary>
        /// Once base(reader) has finished, Id is overwritten with EvaluationId, so objects loaded
        /// this way carry the evaluation id as their Id even if a ROW_ID column was read. The
        /// collection SELECTs below return no row_id column.
        /// </summary>
        public NgwebAppointmentXref(IDataReader reader) : base(reader)
        {
            this.Id = EvaluationId;
        }
        #endregion

        /// <summary>
        /// Search for the specificed field in the datareader and sets the corresponding field and property on the object
        /// </summary>
        /// <param name="index"></param>
        /// <param name="reader"></param>
        protected override bool SetValue(int index, ref IDataReader reader)
        {
            // Stays true unless the base handler for an unknown column fails or an exception is
            // caught below.
            bool success = true;

            try
            {
                string fieldName = reader.GetName(index).Trim().ToUpper();
                object element = reader[index];
   
                // Column names are matched after upper-casing, so 'evaluation_id' and
                // 'EVALUATION_ID' reach the same case.
                switch (reader.GetName(index).ToUpper())
				{
				case "ROW_ID":
					// Values go through the property setters, so loading a column also sets
					// IsDirty.
					this.Id = this.ExtractField(reader, index).ToString();
					break;
				case "EVALUATION_ID":
					this.EvaluationId = this.ExtractField(reader, index).ToString();
					break;
				case "PERSON_ID":
					this.PersonId = this.ExtractField(reader, index).ToString();
					break;
				case "APPOINTMENT_ID":
					this.AppointmentId = this.ExtractField(reader, index).ToString();
					break;
                case "TIMEZONE":
                    // A NULL timezone column becomes a null Timezone instead of raising an error.
                    // Any exception thrown by the read is handled by the catch below.
                    if (reader.IsDBNull(index))
                        this.Timezone = null;
                    else
					    this.Timezone = reader.GetInt32(index);
					break;
                default:
                //if we encounter an unknown field, default to base
                    success = base.SetValue(index, ref reader);
                    break;
                }
            }
            catch (Exception ex)
            {
               // Failures are not rethrown. The flattened message is kept in LastErrorMessage, the
               // exception goes to ExceptionHandler, and false is returned, so callers have to
               // check the result.
               LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
                ExceptionHandler.HandleException(ex);             
                success = false;
            }
            return success;
        }

        /// <summary>
        /// Loads the person referenced by this record
        /// </summary>
        public EmrPerson LoadPerson(ClientDatabaseConnection cdb)
        {
            // Loads persons by this record's PersonId and returns element 0. What happens when no
            // person matches depends on EmrPersonCollection's indexer.
            var personCollection = new EmrPersonCollection(cdb, this.PersonId);
            return (personCollection)[0];
        }

        #region Public Properties
        /// <summary>
        /// Wraps evaluation_id  string[40] -- 
        /// Precision :      Scale :       Nullable : false
        /// </summary>
        [MaxLength(40)]
		[ValueRequired]
        [Description("evaluation_id  string[40] --  Precision :      Scale :       Nullable : false")]
        [Browsable(true)]
        public string EvaluationId
		{
			get
			{
				return m_EvaluationId;
			}
            // Every set marks the object dirty, even when the new value equals the old one.
            set
            {
                m_EvaluationId = value;
                IsDirty = true;
            }
		}

        /// <summary>
        /// Wraps person_id  uniqueidentifier[16] --  (Foreign key to person.person_id)
        /// Precision :      Scale :       Nullable : false
        /// </summary>
		[ValueRequired]
        [MaxLength(16)]
        [Description("person_id  uniqueidentifier[16] --  Precision :      Scale :       Nullable : false")]
        [Browsable(true)]
        public string PersonId
		{
			get
			{
				return m_PersonId;
			}
            // PersonId is held as a string and converted by SmartParamGaldaRelGuid when it is
            // written to SQL.
            set
            {
                m_PersonId = value;
                IsDirty = true;
            }
		}

        /// <summary>
        /// Wraps appointment_id  uniqueidentifier[16] --  (Foreign key to appointments.appt_id)
        /// Precision :      Scale :       Nullable : false
        /// </summary>
		[ValueRequired]
        [MaxLength(16)]
        [Description("appointment_id  uniqueidentifier[16] --  Precision :      Scale :       Nullable : false")]
        [Browsable(true)]
        public string AppointmentId
		{
			get
			{
				return m_AppointmentId;
			}
            set
            {
                m_AppointmentId = value;
                IsDirty = true;
            }
		}

        /// <summary>
        /// Wraps timezone  smallint[2] --  
        /// Precision : 5     Scale : 0     Nullable : true
        /// </summary>
        [Browsable(true)]
        [Description("timezone  smallint[2] --  Precision :5     Scale : 0     Nullable : true")]
        public Int32? Timezone
        {
            get
            {
                return m_Timezone;
            }
            // Null is allowed and is written as-is through the @timezone parameter on insert and
            // update.
            set
            {
                m_Timezone = value;
                IsDirty = true;
            }
        }
        #endregion

        // The properties, fields and methods on this class are derived from the tables list below.
        // In the cases where a table is joined in, the   columns are noted
        //  and accessor methods are created. 
        //  NGWebObject
        //  NgwebAppointmentXref
        //   	ngweb_appointment_xref
        //   		evaluation_id
        //          person_id
        //           appointment_id
        //           timezone

        #region Member Methods
        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            // Existence is judged by the three-column key, not by row_id. No delete_ind filter is
            // applied, so soft-deleted rows also count.
            return @"SELECT COUNT(*) FROM ngweb_appointment_xref 
                    WHERE (evaluation_id = @evaluation_id)
                    AND (person_id = @person_id)
                    AND (appointment_id = @appointment_id)";
        }

        /// <summary>
        /// Person and appointment ids are bound through SmartParamGaldaRelGuid with the connection,
        /// while evaluation_id is bound as a plain string, matching the column types in the
        /// property descriptions.
        /// </summary>
        protected override SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            return new List<SmartParam>
            {
                new SmartParam("@evaluation_id", this.EvaluationId),
                new SmartParamGaldaRelGuid("@person_id", this.PersonId, cdb),
                new SmartParamGaldaRelGuid("@appointment_id", this.AppointmentId, cdb)
                
            }.ToArray();
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            // The @Id, @delete_ind and audit parameters are not added here. They must come from
            // base.SQLInsertValues, which SQLInsertValues below extends with the four
            // table-specific values.
            return @"INSERT INTO ngweb_appointment_xref (
			        row_id, evaluation_id, person_id, appointment_id,
                    delete_ind, created_by, create_timestamp, modified_by, modify_timestamp, timezone			
                    ) VALUES (
			        @Id, @evaluation_id, @person_id, @appointment_id, 
                    @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp, @timezone
                    )";
        }

        /// <summary>
        /// The base parameters are copied in first and the four column values are appended. Binding
        /// is by name, so the order does not matter.
        /// </summary>
        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return new List<SmartParam>(base.SQLInsertValues(cdb, currentUser))
            {
				new SmartParam("@evaluation_id", this.m_EvaluationId),
				new SmartParamGaldaRelGuid("@person_id", this.m_PersonId, cdb),
				new SmartParamGaldaRelGuid("@appointment_id", this.m_AppointmentId, cdb),
                new SmartParam("@timezone", this.m_Timezone)
                
            }.ToArray();
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            // The row is found by the same three key values it sets, bound again as @sec_
            // parameters. In effect only delete_ind, the audit columns and timezone change. If a
            // key property is changed before saving, the WHERE clause uses the new value and
            // matches a different row or none.
            return @"UPDATE ngweb_appointment_xref SET 
                    evaluation_id = @evaluation_id, person_id = @person_id, appointment_id = @appointment_id,
                    delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp, timezone = @timezone
                    WHERE (evaluation_id = @sec_evaluation_id)
                    AND (person_id = @sec_person_id)
                    AND (appointment_id = @sec_appointment_id)";
        }

        protected override SmartParam[] SQLUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return new List<SmartParam>(base.SQLUpdateValues(cdb, currentUser))
            {
				new SmartParam("@evaluation_id", this.m_EvaluationId),
				new SmartParamGaldaRelGuid("@person_id", this.m_PersonId, cdb),
				new SmartParamGaldaRelGuid("@appointment_id", this.m_AppointmentId, cdb),
                new SmartParam("@sec_evaluation_id", this.m_EvaluationId),
				new SmartParamGaldaRelGuid("@sec_person_id", this.m_PersonId, cdb),
				new SmartParamGaldaRelGuid("@sec_appointment_id", this.m_AppointmentId, cdb),
                new SmartParam("@timezone", this.m_Timezone)
            }.ToArray();
        }
	#endregion
    }

    /// <summary>
    /// Typed collection of NgwebAppointmentXref objects
    /// </summary>
    [Serializable]
    public class NgwebAppointmentXrefCollection : NGWebArrayList<NgwebAppointmentXref>
    {
        /// <summary>
        /// Returns only links whose delete_ind is exactly 'N' for one evaluation. No row_id is
        /// selected, so Id is filled by the reader constructor from evaluation_id.
        /// </summary>
        private const string SQL_SELECT_BY_ID = @"SELECT
                x.evaluation_id, x.person_id, x.appointment_id, x.timezone
                FROM ngweb_appointment_xref  x
                WHERE x.evaluation_id = @evaluation_id
                AND x.delete_ind = 'N'";

        /// <summary>
        /// Adds a person filter to the evaluation filter. The person id is bound as a GUID
        /// parameter, as on insert.
        /// </summary>
        private const string SQL_SELECT_BY_ID_AND_PERSON = @"SELECT
                x.evaluation_id, x.person_id, x.appointment_id, x.timezone
                FROM ngweb_appointment_xref  x
                WHERE x.evaluation_id = @evaluation_id
                AND x.person_id = @person_id
                AND x.delete_ind = 'N'";

        /// <summary>
        /// Empty constructor
        /// </summary>
        public NgwebAppointmentXrefCollection() : base() { }
 
         /// <summary>
         /// Copy Constructor, does a deep copy of the src object
         /// </summary>
         /// <param name="src"></param>
        public NgwebAppointmentXrefCollection(NgwebAppointmentXrefCollection src) : base(src) { }

        /// <summary>
        /// Creates an NgwebAppointmentXref object in the collection for each row in the database with the supplied evaluation_id
        /// </summary>
        /// <param name="cdb"></param>
        /// <param name="evaluationId"></param>

        public NgwebAppointmentXrefCollection(ClientDatabaseConnection cdb, string evaluationId)
            {
            // The evaluation id is bound as a plain string, matching the SmartParam used for it on
            // insert.
            SmartParam[] parms = new List<SmartParam>
                {
                new SmartParam("@evaluation_id", evaluationId)
                }.ToArray();

            // The using block disposes the command once LoadFromDatabase has filled the
            // collection.
            using (GalraNo.Data.DBCommand cmd = cdb.CreateDBCommand(SQL_SELECT_BY_ID, parms))
                {
                this.LoadFromDatabase(cdb, cmd);
                }
            }

        public NgwebAppointmentXrefCollection(ClientDatabaseConnection cdb, string evaluationId, string personId)
            {
            SmartParam[] parms = new List<SmartParam>
                {
                new SmartParam("@evaluation_id", evaluationId),
                new SmartParamGaldaRelGuid("@person_id", personId, cdb)
                }.ToArray();

            // Same loading path as the evaluation-only constructor, with the extra @person_id
            // filter.
            using (GalraNo.Data.DBCommand cmd = cdb.CreateDBCommand(SQL_SELECT_BY_ID_AND_PERSON, parms))
                {
                this.LoadFromDatabase(cdb, cmd);
                }
            }
    }

    /// <summary>
    /// Typed dictionary of NgwebAppointmentXref objects
    /// </summary>
    [Serializable]
    public class NgwebAppointmentXrefDictionary : NGWebDictionary<NgwebAppointmentXref>
    {
        /// <summary>
        /// Empty constructor
        /// </summary>
        public NgwebAppointmentXrefDictionary() : base() { }

        /// <summary>
        /// Copy Constructor, does a deep copy of the src object
        /// </summary>
        /// <param name="src"></param>
        public NgwebAppointmentXrefDictionary(NgwebAppointmentXrefDictionary src) : base(src) { }
    }
}
