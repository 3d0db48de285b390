/*
 * Holds one row of ngweb_evaluation_xref, which links an evaluation to a person. It overrides the
 * base hooks that give the SQL and parameters for the existence check, the insert and the update.
 * Reading goes column by column through SetValue, which matches upper-cased column names and
 * passes unknown names to the base. The existence check and the update find a row by evaluation_id
 * plus person_id, while UpdatePersonId finds it by row_id. LoadPerson turns the link into an
 * EmrPerson, taken from the person table when found or built from the stored XML otherwise.
 */
using System;
using System.ComponentModel;
using System.Data;
using GalraNo.NextMD.Data;
using GalraNo.Core.ExceptionHandling;

using GalraNo.Data;
using GalraNo.NextMD.Attributes;

using System.Collections.Generic;
using GalraNo.NextMD.Practice;

using System.Xml;

namespace GalraNo.NextMD.JALNOTIA.Appointments
{
    [Serializable()]
    public class NgwebEvaluationXref : NGWebObject
    {
        private string m_EvaluationId;
        private string m_PersonId;
        private string m_OtherId;
        private string m_PersonType;
        /// <summary>
        /// Read from the smallint evaluation_person column; SetValue turns a null column into 0.
        /// </summary>
        private EvaluationPersonIndicators m_EvaluationPersonIndicator;
        private string m_DependentApplicant;
        private DateTime? m_RequestedStartDate;
        private DateTime? m_RequestedEndDate;
        /// <summary>
        /// The raw XML payload; LoadPerson parses it when the person is not found in the database.
        /// </summary>
        private byte[] m_XMLData;
        // timezone
        private int? m_Timezone;
        /// <summary>
        /// The parameterless constructor does not set this field, so it stays null until it is
        /// assigned or read from NEEDRESOLVE_IND.
        /// </summary>
        private string m_NeedResolve_ind;

        /// <summary>
        /// Defaults are set through the properties, so every assignment here marks the new object
        /// dirty. Timezone starts at 0 rather than null, and the indicator starts at 0.
        /// </summary>
        public NgwebEvaluationXref()
        {
            base.Id = String.Empty;
            EvaluationId = String.Empty;
            PersonId = String.Empty;
            OtherId = String.Empty;
            PersonType = String.Empty;
            EvaluationPersonIndicator = 0;
            DependentApplicant = String.Empty;
            RequestedStartDate = null;
            RequestedEndDate = null;
            XMLData = null;
            Timezone = 0;
        }

        /// <summary>
        /// The copy constructor sets Id explicitly and copies every field. XMLData is assigned by
        /// reference, so the copy and the source share one byte array.
        /// </summary>
        public NgwebEvaluationXref( NgwebEvaluationXref src )
            :
            base(src)
        {
            base.Id = src.Id;
            EvaluationId = src.EvaluationId;
            PersonId = src.PersonId;
            OtherId = src.OtherId;
            PersonType = src.PersonType;
            EvaluationPersonIndicator = src.EvaluationPersonIndicator;
            DependentApplicant = src.DependentApplicant;
            RequestedStartDate = src.RequestedStartDate;
            RequestedEndDate = src.RequestedEndDate;
             XMLData = src.XMLData;
             Timezone = src.Timezone;
             m_NeedResolve_ind = src.m_NeedResolve_ind;
        }

        public NgwebEvaluationXref( IDataReader reader )
            :
            base( reader )
        {
        }

        /// <summary>
        /// Maps one reader column, chosen by its upper-cased name, onto a property. Any exception
        /// inside a case is caught: its message goes to LastErrorMessage, it is passed to
        /// ExceptionHandler, and the method returns false instead of throwing.
        /// </summary>
        protected override bool SetValue( int index , ref IDataReader reader )
        {
            bool returnValue;

            returnValue = true;
            try
            {
                switch ( reader.GetName( index ).ToUpper() )
                {
                    case "ROW_ID":
                        base.Id = base.ExtractField(reader, index).ToString();
                        break;
                    case "EVALUATION_ID":
                        this.EvaluationId = base.ExtractField(reader, index).ToString();
                        break;
                    case "PERSON_ID":
                        this.PersonId = base.ExtractField(reader, index).ToString();
                        break;
                    case "OTHER_ID":
                        this.OtherId = base.ExtractField(reader, index).ToString();
                        break;
                    case "PERSON_TYPE":
                        this.PersonType = base.ExtractField(reader, index).ToString();
                        break;
                    case "EVALUATION_PERSON":
                        // A null column becomes 0. Other values go through Convert.ToInt32 and are
                        // then cast to the enum, so a number with no named member is still stored.
                        if ( reader.IsDBNull(index) )
                        {
                            this.EvaluationPersonIndicator = 0;
                        }
                        else
                        {
                            this.EvaluationPersonIndicator = (EvaluationPersonIndicators)Convert.ToInt32( base.ExtractField(reader, index) );
                        }
                        break;
                    case "DEPENDENT_APPLICANT_IND":
                        this.DependentApplicant = base.ExtractField(reader, index).ToString();
                        break;
                    case "REQUESTED_START_DATE":
                        // Nullable dates keep null for a null column instead of a default date.
                        if ( reader.IsDBNull( index ) )
                        {
                            RequestedStartDate = null;
                        }
                        else
                        {
                            RequestedStartDate = (DateTime)base.ExtractField(reader, index);
                        }
                        break;
                    case "REQUESTED_END_DATE":
                        if( reader.IsDBNull( index ) )
                        {
                            RequestedEndDate = null;
                        }
                        else
                        {
                            RequestedEndDate = (DateTime)base.ExtractField(reader, index);
                        }
                        break;
                    case "XML_DATA":
                        // This is a direct cast, so a value that is neither null nor a byte array
                        // throws and is caught below, and the method returns false.
                        this.XMLData = (Byte[])base.ExtractField( reader, index );
                        break;
                    case "TIMEZONE":
                        // A null timezone column gives null here, unlike the constructor default
                        // of 0.
                        if (reader.IsDBNull(index))
                        {
                            this.Timezone = null;
                        }
                        else
                        {
                            Timezone = Convert.ToInt32(base.ExtractField(reader, index));
                        }
                        break;
                    case "NEEDRESOLVE_IND":
                        NeedResolve = base.ExtractField(reader, index).ToString();
                        break;
                    default:
                        // Any column not named above goes to the base, and its result becomes this
                        // method's return value.
                        returnValue = base.SetValue(index, ref reader);
                        break;
                }
            }
            catch ( Exception exc )
            {
                this.LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(exc);
                ExceptionHandler.HandleException(exc);

                returnValue = false;
            }

            return returnValue;
        }


        // Builds the person from the XML data when it is not found in the database
        public EmrPerson LoadPerson(ClientDatabaseConnection cdb)
        {
            // The person is first looked up by PersonId. A person is built from XMLData only when
            // that lookup returns no rows.
            EmrPersonCollection persons = new EmrPersonCollection(cdb, this.PersonId);
            if (persons.Count > 0)
            {
                return persons[0];
            }
            else
            {
                EmrPerson person = new EmrPerson();
                person.Id = this.PersonId;

                XmlDocument xmlDoc = new XmlDocument();
                // A null XmlResolver stops LoadXml from fetching external DTDs or entities
                // referenced in the stored XML.
                xmlDoc.XmlResolver = null;
                // LoadXml is outside the try blocks, so XML that fails to parse throws out of
                // LoadPerson.
                xmlDoc.LoadXml(UtilityFunctions.ConvertByteArrayToString(this.XMLData));
                XmlElement nxn = xmlDoc.DocumentElement;

                try
                {

                    // The "//" path finds the first matching element anywhere in the document.
                    // Employees read LastName and everyone else reads DepLname. A missing node
                    // makes SelectSingleNode return null and InnerText throw. The empty catch
                    // leaves that name unset, and the next fields are still tried.
                    person.LastName =      this.EvaluationPersonIndicator==EvaluationPersonIndicators.Employee ? nxn.SelectSingleNode("//LastName").InnerText : nxn.SelectSingleNode("//DepLname").InnerText;
                }
                catch (Exception)
                { }

                try { 
                    // XPath matching is case-sensitive, so the dependent tag must be exactly
                    // DepMName, whose casing differs from DepLname and DepFname.
                    person.MiddleName =    this.EvaluationPersonIndicator==EvaluationPersonIndicators.Employee ? nxn.SelectSingleNode("//MiddleName").InnerText : nxn.SelectSingleNode("//DepMName").InnerText;
                }
                catch (Exception)
                { }

                try { 
                    person.FirstName =     this.EvaluationPersonIndicator==EvaluationPersonIndicators.Employee ? nxn.SelectSingleNode("//FirstName").InnerText : nxn.SelectSingleNode("//DepFname").InnerText;
                }
                catch (Exception)
                { }

                try
                {
                    // PersonNumber comes from OtherId whatever the indicator is.
                    person.PersonNumber = nxn.SelectSingleNode("//OtherId").InnerText;
                }
                catch (Exception)
                { }
                // The built person exists only in memory; nothing here saves it.
                return person;
            }
        }


        /// <summary>
        /// Every setter in this class sets IsDirty even when the value does not change. Any
        /// assignment, including those in the constructors and SetValue, therefore marks the object
        /// as modified.
        /// </summary>
        [Description("evaluation_id  string[40] --  Precision :      Scale :       Nullable : false"),
        System.ComponentModel.Browsable(true),
        ValueRequired,
        MaxLength(40)]
        public String EvaluationId
        {
            get { return m_EvaluationId; }
            set
            {
                m_EvaluationId = value;
                IsDirty = true;
            }
        }

        /// <summary>
        /// Every statement here binds PersonId through SmartParamNextMDGuid, never as a plain
        /// SmartParam.
        /// </summary>
        [Description("person_id  uniqueidentifier[16] --  Precision :      Scale :       Nullable : false"),
        System.ComponentModel.Browsable(true),
        ValueRequired,
        MaxLength(16)]
        public String PersonId
        {
            get { return m_PersonId; }
            set
            {
                m_PersonId = value;
                IsDirty = true;
            }
        }

        [Description("other_id  varchar[40] --  Precision :      Scale :       Nullable : false"),
        System.ComponentModel.Browsable(true),
        ValueRequired,
        MaxLength(40)]
        public String OtherId
        {
            get { return m_OtherId; }
            set
            {
                m_OtherId = value;
                IsDirty = true;
            }
        }

        [Description("person_type  string[40] --  Precision :      Scale :       Nullable : false"),
        System.ComponentModel.Browsable(true),
        ValueRequired,
        MaxLength(40)]
        public String PersonType
        {
            get { return m_PersonType; }
            set
            {
                m_PersonType = value;
                IsDirty = true;
            }
        }

        /// <summary>
        /// Binds the enum directly in insert and update to fill the smallint column.
        /// </summary>
        [Description("evaluation_person  smallint[2] --  Precision :5     Scale : 0     Nullable : false"),
        System.ComponentModel.Browsable(true),
        ValueRequired]
        public EvaluationPersonIndicators EvaluationPersonIndicator
        {
            get { return m_EvaluationPersonIndicator; }
            set
            {
                m_EvaluationPersonIndicator = value;
                IsDirty = true;
            }
        }

        [Description("dependent_applicant_ind   string[1]  --  Precision :      Scale :       Nullable : false"),
        System.ComponentModel.Browsable(true),
        ValueRequired,
        MaxLength(1)]
        public String DependentApplicant
        {
            get { return m_DependentApplicant; }
            set
            {
                m_DependentApplicant = value;
                IsDirty = true;
            }
        }

        [Description("requested_start_date  datetime[8] --  Precision :      Scale :       Nullable : true"),
        System.ComponentModel.Browsable(true)]
        public DateTime? RequestedStartDate
        {
            get { return m_RequestedStartDate; }
            set
            {
                m_RequestedStartDate = value;
                IsDirty = true;
            }
        }

        [Description("requested_end_date  datetime[8] --  Precision :      Scale :       Nullable : true"),
        System.ComponentModel.Browsable(true)]
        public DateTime? RequestedEndDate
        {
            get { return m_RequestedEndDate; }
            set
            {
                m_RequestedEndDate = value;
                IsDirty = true;
            }
        }

        /// <summary>
        /// On Oracle, insert and update bind these bytes as CLOB or BLOB depending on the column's
        /// actual type.
        /// </summary>
        [Description("xml_data  byte[] --  Precision :      Scale :       Nullable : false"),
        System.ComponentModel.Browsable(true)]
        public Byte[] XMLData
        {
            get { return m_XMLData; }
            set
            {
                m_XMLData = value;
                IsDirty = true;
            }
        }


        // timezone
        [Description("timezone  smallint[2] --  Precision :5     Scale : 0     Nullable : true"),
        System.ComponentModel.Browsable(true)]
        public int? Timezone
        {
            // A null value writes a null timezone, while a new object holds 0.
            get { return m_Timezone; }
            set
            {
                m_Timezone = value;
                IsDirty = true;
            }
        }


        // NeedResolve notifies that the person id is empty
        public string NeedResolve
        {
            // Unlike the other properties, this one has no Description or Browsable attributes. It
            // is written by insert, update and UpdatePersonId.
            get { return m_NeedResolve_ind; }
            set { m_NeedResolve_ind = value; IsDirty = true; }
        }


        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            // Counts non-deleted rows with this evaluation_id and person_id. The same pair
            // identifies the row for the update statement.
            return @"SELECT COUNT(*) FROM ngweb_evaluation_xref 
                    WHERE delete_ind = 'N' 
                    AND (evaluation_id = @evaluation_id)
                    AND (person_id = @person_id)";
        }

        protected override SmartParam[] SQLExistsValues( ClientDatabaseConnection cdb )
        {
            // The parameter names must match the @ names in the statement above.
            List<SmartParam> cmdParams =
                new List<SmartParam>(new SmartParam[]
                                         {
                                             new SmartParam("@evaluation_id", this.EvaluationId),
                                             new SmartParamNextMDGuid("@person_id", this.PersonId, cdb)
                                         });
            return cmdParams.ToArray();
        }

        protected override String SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return @"INSERT INTO ngweb_evaluation_xref (
			        row_id, evaluation_id, person_id, person_type, other_id, evaluation_person, 
                    dependent_applicant_ind, requested_start_date, requested_end_date, xml_data,
                    delete_ind, created_by, create_timestamp, modified_by, modify_timestamp, timezone,
                    needresolve_ind			
                    ) VALUES (
			        @Id, @evaluation_id, @person_id, @person_type, @other_id, @evaluation_person, 
                    @dependent_applicant_ind, @requested_start_date, @requested_end_date, @xml_data,
                    @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp, @timezone,
                    @needresolve_ind
                    )";
        }

        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            // Starts from the base parameters, which must supply @Id, @delete_ind, @created_by,
            // @create_timestamp, @modified_by and @modify_timestamp. The statement names these,
            // and this method does not add them.
            List<SmartParam> smartParameters = new List <SmartParam>(base.SQLInsertValues(cdb, currentUser));

            smartParameters.Add(new SmartParam("@evaluation_id", m_EvaluationId));
            smartParameters.Add(new SmartParamNextMDGuid("@person_id", m_PersonId, cdb));
            smartParameters.Add(new SmartParam("@other_id", m_OtherId));
            smartParameters.Add(new SmartParam("@person_type", m_PersonType));
            smartParameters.Add(new SmartParam("@evaluation_person", m_EvaluationPersonIndicator));
            smartParameters.Add(new SmartParam("@dependent_applicant_ind", m_DependentApplicant));
            smartParameters.Add(new SmartParam("@requested_start_date", m_RequestedStartDate, DBCommand.DbDataTypes.DATE));
            smartParameters.Add(new SmartParam("@requested_end_date", m_RequestedEndDate, DBCommand.DbDataTypes.DATE));
            if (cdb.IsOracleDB)
            {
                // On Oracle the type of the xml_data column is checked at run time. The bytes are
                // bound as CLOB when the column is a CLOB and as BLOB otherwise, while other
                // databases use the default binding.
                Boolean isClob = true;
                isClob = cdb.IsDBFieldTypeOf("ngweb_evaluation_xref", "xml_data", "CLOB");
                smartParameters.Add(new SmartParam("@xml_data", m_XMLData, isClob ? DBCommand.DbDataTypes.CLOB : DBCommand.DbDataTypes.BLOB));
            }
            else
            {
                smartParameters.Add(new SmartParam("@xml_data", m_XMLData));
            }
            // timezone
            smartParameters.Add(new SmartParam("@timezone", m_Timezone));

            // NeedResolve notifies that the person id is empty
            smartParameters.Add(new SmartParam("@needresolve_ind", m_NeedResolve_ind));

            return smartParameters.ToArray();
        }

        protected override String SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            // The update leaves evaluation_id and person_id unchanged and uses them to find the
            // row. Its WHERE clause has no delete_ind test, and delete_ind is set from the base
            // parameters.
            return @"UPDATE ngweb_evaluation_xref SET 
                    other_id = @other_id, person_type = @person_type, evaluation_person = @evaluation_person, dependent_applicant_ind = @dependent_applicant_ind, 
                    requested_start_date = @requested_start_date, requested_end_date = @requested_end_date, xml_data = @xml_data,
                    delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp, timezone = @timezone,
                    needresolve_ind = @needresolve_ind
                    WHERE evaluation_id = @evaluation_id AND person_id = @person_id";
        }
        protected override SmartParam[] SQLUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            // The base list must supply @delete_ind, @modified_by and @modify_timestamp, which the
            // statement uses and this method does not add.
            List<SmartParam> smartParameters = new List<SmartParam>(base.SQLUpdateValues(cdb, currentUser));

            smartParameters.Add(new SmartParam("@evaluation_id", m_EvaluationId));
            smartParameters.Add(new SmartParamNextMDGuid("@person_id", m_PersonId, cdb));

            smartParameters.Add(new SmartParam("@other_id", m_OtherId));
            smartParameters.Add(new SmartParam("@person_type", m_PersonType));
            smartParameters.Add(new SmartParam("@evaluation_person", m_EvaluationPersonIndicator));
            smartParameters.Add(new SmartParam("@dependent_applicant_ind", m_DependentApplicant));
            smartParameters.Add(new SmartParam("@requested_start_date", m_RequestedStartDate, DBCommand.DbDataTypes.DATE));
            smartParameters.Add(new SmartParam("@requested_end_date", m_RequestedEndDate, DBCommand.DbDataTypes.DATE));
            if (cdb.IsOracleDB)
            {
                Boolean isClob = true;
                isClob = cdb.IsDBFieldTypeOf("ngweb_evaluation_xref", "xml_data", "CLOB");
                smartParameters.Add(new SmartParam("@xml_data", m_XMLData, isClob ? DBCommand.DbDataTypes.CLOB : DBCommand.DbDataTypes.BLOB));
            }
            else
            {
                smartParameters.Add(new SmartParam("@xml_data", m_XMLData));
            }
            // timezone
            smartParameters.Add(new SmartParam("@timezone", m_Timezone));

            // NeedResolve notifies that the person id is empty
            smartParameters.Add(new SmartParam("@needresolve_ind", m_NeedResolve_ind));


            return smartParameters.ToArray();
        }


        /// <summary>
        /// The statement refers to the person twice, once in the subquery and once in SET. Each
        /// reference has its own parameter name, and both carry PersonId.
        /// </summary>
        private SmartParam[] UpdatePersonIdParameters(ClientDatabaseConnection cdb)
        {
            List<SmartParam> smartParameters =
                new List<SmartParam>(new SmartParam[]
                                         {
                                             new SmartParam( "@row_id", this.Id),
                                             new SmartParamNextMDGuid( "@person_id", this.PersonId, cdb ),
                                             new SmartParam("@needresolve_ind",m_NeedResolve_ind),
                                              new SmartParamNextMDGuid( "@2person_id", this.PersonId, cdb )
                                         });

            return smartParameters.ToArray();
        }


        // update the person_id when empty
        public void UpdatePersonId(ClientDatabaseConnection cdb)
        {
            // Finds the row by row_id, so this.Id must hold that row's row_id. The
            // NgwebEvaluationXrefCollection queries do not select row_id. other_id is taken from
            // person.other_id_number, and when no person row matches, the subquery yields null and
            // other_id is set to null.
            const string sql_ORA = @"UPDATE ngweb_evaluation_xref  xref SET 
                   other_id = (select other_id_number from person where person_id = @2person_id),
                   person_id=@person_id,
                   needresolve_ind=@needresolve_ind
                   WHERE xref.row_id=@row_id ";

            // The SQL Server form uses UPDATE alias ... FROM so the same alias and row_id test can
            // be used.
            const string sql_MS = @"UPDATE xref SET 
                    other_id = (select other_id_number from person where person_id = @2person_id),
                    person_id=@person_id,
                    needresolve_ind=@needresolve_ind
                    from ngweb_evaluation_xref xref
                    WHERE xref.row_id=@row_id ";

            string cmdText = cdb.IsOracleDB ? sql_ORA : sql_MS;
            // Writes straight to the database; the in-memory OtherId and IsDirty are not changed.
            // After the call, OtherId on this object can differ from the stored value.
            cdb.ExecuteNonQuery(cmdText, this.UpdatePersonIdParameters(cdb));
        }
    }
}
