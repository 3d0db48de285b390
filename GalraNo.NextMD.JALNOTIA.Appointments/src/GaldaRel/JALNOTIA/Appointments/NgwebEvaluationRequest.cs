/*
 * Holds one row of the ngweb_evaluation_req table and moves it between the database and the
 * appointment request base class. Rows come in through SetValue, either from a reader load in the
 * base constructor or from the constructor that selects by evaluation id. They go out through the
 * insert, update and exists SQL overrides and their parameter lists. Display helpers turn the
 * provider id into a routing group or online identity name, and build the employee's name from the
 * evaluation's cross-reference rows. Every property setter marks the object dirty, and Complete
 * saves the request as booked and exports it to appointments inside one transactional block.
 */
#region Namespace

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Xml.Serialization;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using static GalraNo.Data.DBCommand;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;

#endregion

namespace GalraNo.GaldaRel.JALNOTIA.Appointments
{
    /// <summary>
    /// Represents GalraNo.GaldaRel data
    /// </summary>
    [Serializable]
    public class NgwebEvaluationRequest : GaldaRelAppointmentRequest
    {
        /// <summary>
        /// Evaluation key. The exists check, the update WHERE clause, the select constructor and
        /// the employee cross-reference lookups all match on this value, not on Id.
        /// </summary>
        private string m_EvaluationId;
        private string m_ProviderId;
        private string m_PracticeId;
        private string m_LocationId;
        private string m_HROName;
        private string m_TravelType;
        /// <summary>
        /// Nullable dates are set to null when their column is DB NULL, because SetValue checks
        /// IsDBNull before casting.
        /// </summary>
        private DateTime? m_TravelDate;
        private string m_AIN;
        private string m_Station;
        private string m_RequestSource;
        private string m_Comments;
        private string m_WorkPhoneSecure;
        private string m_WorkPhoneNonSecure;
        private string m_Title;
        private string m_Grade;
        private string m_AssignedOrganization;
        private string m_EvaluationType;
        private string m_SpecialProgram;
        private DateTime? m_DateReceived;
        private DateTime? m_DateProcessed;
        private string m_ErrorMessage;
        /// <summary>
        /// Raw bytes of the xml_data column. On Oracle they are bound as CLOB or BLOB, depending on
        /// the column type found at save time.
        /// </summary>
        private byte[] m_XMLData;
        /// <summary>
        /// SetValue stores null here for a DB NULL timezone, but the default constructor starts it
        /// at 0.
        /// </summary>
        private int? m_Timezone;
        /// <summary>
        /// Set only by the evaluation-id constructor through LoadEvaluationEmployee. Other
        /// constructors leave it null, and the property over it has no setter.
        /// </summary>
        private NgwebEvaluationXref m_EvaluationEmployee;
        /// <summary>
        /// Maps to STUB_PROCESSED_TIMESTAMP. SetValue writes this field directly, so loading that
        /// column does not pass through the dirty-marking setter.
        /// </summary>
        private DateTime? m_StubProcessedDateTime;
        private string m_StubProcessed;
        /// <summary>
        /// Neither the SetValue switch nor any SQL in this class maps this value, so only the
        /// object itself carries it.
        /// </summary>
        private string m_OtherId;

        /// <summary>     
        ///   Statuses mapping. Don't change its order!!     
        /// </summary>
        string[] Statuses = 
        {
            "None", 
            "Pending",
            "Booked",
            "Canceled",
            "AwaitingPracticeAction",
            "AwaitingPatientAction"
        };

        /// <summary>     
        /// Default constructor, performed default initialization.    
        /// </summary>
        public NgwebEvaluationRequest() : base()
        {
            // Almost every value is assigned through its property setter, so each of those
            // assignments also sets IsDirty to true. Strings start as empty rather than null, so
            // they read as empty until a caller sets them.
            Id = String.Empty;
            EvaluationId = String.Empty;
            ProviderId = String.Empty;
            PracticeId = String.Empty;
            // The location id is written to its field directly, bypassing the setter; the
            // surrounding setters have already set the dirty flag.
            m_LocationId = String.Empty;
            NxPracticeId = String.Empty;
            HROName = String.Empty;
            AIN = String.Empty;
            Station = String.Empty;
            RequestSource = String.Empty;
            Comments = String.Empty;
            WorkPhoneSecure = String.Empty;
            WorkPhoneNonSecure = String.Empty;
            Title = String.Empty;
            Grade = String.Empty;
            AssignedOrganization = String.Empty;
            EvaluationType = String.Empty;
            SpecialProgram = String.Empty;
            // Priority and Status belong to the base class. None is also what SetValue assigns
            // when those columns are DB NULL, so a new object and a row with NULLs look the same
            // here.
            Priority = AppointmentPriorities.None;
            Status = AppointmentStatuses.None;
            
            TravelType = String.Empty;
            TravelDate = null;
            DateReceived = null;
            DateProcessed = null;
            ErrorMessage = String.Empty;
            XMLData = null;
            // Starts at 0, whereas a row with a NULL timezone loads as null, so a new object and a
            // loaded one can differ in this value.
            Timezone = 0;
            m_StubProcessedDateTime = null;
            // The stub fields are assigned directly and leave the dirty flag alone.
            m_StubProcessed = null;
        }

        /// <summary>
        /// Copy constructor, initializes with given parameters.
        /// </summary>
        public NgwebEvaluationRequest(NgwebEvaluationRequest src)
            : base(src)
        {
            // Copies every mapped value after base(src) has copied the base-class state, mostly
            // through the setters, so the copy is marked dirty.
            Id = src.Id;
            EvaluationId = src.EvaluationId;
            ProviderId = src.ProviderId;
            PracticeId = src.PracticeId;
            m_LocationId = src.m_LocationId;
            NxPracticeId = src.NxPracticeId;
            HROName = src.HROName;
            AIN = src.AIN;
            Station = src.Station;
            RequestSource = src.RequestSource;
            Comments = src.Comments;
            WorkPhoneSecure = src.WorkPhoneSecure;
            WorkPhoneNonSecure = src.WorkPhoneNonSecure;
            Title = src.Title;
            Grade = src.Grade;
            AssignedOrganization = src.AssignedOrganization;
            EvaluationType = src.EvaluationType;
            SpecialProgram = src.SpecialProgram;
            Priority = src.Priority;
            Status = src.Status;

            TravelType = src.TravelType;
            TravelDate = src.TravelDate;
            DateReceived = src.DateReceived;
            DateProcessed = src.DateProcessed;
            ErrorMessage = src.ErrorMessage;
            // A byte array is assigned by reference, so the copy and the source share one array,
            // and a change to its contents shows in both.
            XMLData = src.XMLData;
            Timezone = src.Timezone;
            // OtherId and the loaded employee cross-reference are not copied, so both stay null in
            // the new object.
            m_StubProcessedDateTime = src.m_StubProcessedDateTime;
            m_StubProcessed = src.m_StubProcessed;
        }

        /// <summary>     
        /// Class constructor, performed default initialization from data reader.
        /// </summary>
        public NgwebEvaluationRequest(IDataReader reader)
            : base(reader)
        {
            // Runs after base(reader) returns, so the evaluation fields already hold whatever that
            // load assigned. The base-class Id, request reason and received time are then taken
            // from the evaluation id, evaluation type and received date; any Id set from ROW_ID is
            // replaced here.
            Id = m_EvaluationId;
            m_ReqReason = m_EvaluationType;
            ReceivedWhen = DateReceived;
        }

        /// <summary>     
        /// Class constructor, performed default initialization.    
        /// </summary>
        public NgwebEvaluationRequest(ClientDatabaseConnection cdb, string evaluationId)
        {
            // Holds the same six names in the same order as the field initializer. StatusText
            // indexes this array by the integer value of Status, so positions matter; Booked must
            // stay at index 2, as the note in Complete expects.
            Statuses = new[] 
            {
                "None", 
                "Pending",
                "Booked",
                "Canceled",
                "AwaitingPracticeAction",
                "AwaitingPatientAction"
            };

            // Selects every column of the matching row. SetValue then dispatches each column by
            // its name, so the column order in the table does not matter.
            const string SQL_SELECT = "SELECT * FROM ngweb_evaluation_req WHERE evaluation_id = @evaluation_id";

            // The evaluation id is bound as a parameter, not concatenated into the SQL text.
            List<SmartParam> sqlParams = new List<SmartParam>();
            sqlParams.Add(new SmartParam("@evaluation_id", evaluationId));

            // This constructor calls the parameterless base constructor implicitly and skips this
            // class's default initialization, so any field not filled from the row keeps its type
            // default, null for strings and dates.
            using (IDataReader reader = cdb.Query(SQL_SELECT, CommandBehavior.Default, sqlParams.ToArray()))
            {
                // Only the first row is read. If no row matches, every field of this class stays
                // at its type default.
                if (reader.Read())
                {
                    // A variable declared in a using statement is read-only and cannot be passed
                    // by ref, so SetValue gets this second variable pointing at the same reader.
                    IDataReader fieldReader = reader;
                    // The bool returned by each SetValue call is ignored. A column that fails to
                    // convert is reported inside SetValue, and the loop moves on to the next
                    // column.
                    for (int i = 0; i < reader.FieldCount; i++)
                        SetValue(i, ref fieldReader);
                }
            }

            // Runs even when no row was found; the cross-reference lookup then uses a null
            // EvaluationId.
            m_EvaluationEmployee = LoadEvaluationEmployee(cdb);
        }

        /// <summary>
        /// Used to set the object properties.
        /// </summary>
        /// <remarks>The call stack looks like this:
        /// <br/>   LeftReferencedObject.Load
        /// <br/>    LeftReferencedObjectsCollection.Load
        /// <br/>     ReferencedObjectsCollection.Load 
        /// <br/>      EMRBaseObject.SetValue 
        /// </remarks>
        protected override bool SetValue(int index, ref IDataReader reader)
        {
            bool success = true;

            try
            {
                // Column names are upper-cased before matching, so "evaluation_id" and
                // "EVALUATION_ID" reach the same case. A name not listed falls to the default
                // branch.
                switch (reader.GetName(index).ToUpper())
                {
                    case "ROW_ID":
                        Id = ExtractField(reader, index).ToString();
                        break;
                    case "EVALUATION_ID":
                        EvaluationId = ExtractField(reader, index).ToString();
                        break;
                    case "PROVIDER_ID":
                        ProviderId = ExtractField(reader, index).ToString();
                        break;
                    case "PRACTICE_ID":
                        PracticeId = ExtractField(reader, index).ToString();
                        break;
                    case "LOCATION_ID":
                        // Unlike the default constructor, LOCATION_ID goes through the setter and
                        // marks the object dirty.
                        LocationId = ExtractField(reader, index).ToString();
                        break;
                    case "NX_PRACTICE_ID":
                        NxPracticeId = ExtractField(reader, index).ToString();
                        break;
                    case "AIN":
                        AIN = ExtractField(reader, index).ToString();
                        break;
                    case "HRO_NAME":
                        HROName = ExtractField(reader, index).ToString();
                        break;
                    case "STATION":
                        Station = ExtractField(reader, index).ToString();
                        break;
                    case "REQUEST_SOURCE":
                        RequestSource = ExtractField(reader, index).ToString();
                        break;
                    case "TRAVEL_DATE":
                        // The cast runs only when the column is not DB NULL. A NULL sets the
                        // property to null instead of making the cast throw.
                        if (!reader.IsDBNull(index))
                            TravelDate = (DateTime)ExtractField(reader, index);
                        else
                            TravelDate = null;
                        break;
                    case "TRAVEL_TYPE":
                        TravelType = ExtractField(reader, index).ToString();
                        break;
                    case "COMMENTS":
                        Comments = ExtractField(reader, index).ToString();
                        break;
                    case "WORK_PHONE_SECURE":
                        WorkPhoneSecure = ExtractField(reader, index).ToString();
                        break;
                    case "WORK_PHONE_NONSECURE":
                        WorkPhoneNonSecure = ExtractField(reader, index).ToString();
                        break;
                    case "TITLE":
                        Title = ExtractField(reader, index).ToString();
                        break;
                    case "GRADE":
                        Grade = ExtractField(reader, index).ToString();
                        break;
                    case "ASSIGNED_ORGANIZATION":
                        AssignedOrganization = ExtractField(reader, index).ToString();
                        break;
                    case "EVALUATION_TYPE":
                        EvaluationType = ExtractField(reader, index).ToString();
                        break;
                    case "SPECIAL_PROGRAM":
                        SpecialProgram = ExtractField(reader, index).ToString();
                        break;
                    case "PRIORITY":
                        // The stored number is converted and cast to the enum. C# accepts any
                        // integer in such a cast, so a value with no named member is kept as that
                        // raw number; NULL maps to None.
                        if (!reader.IsDBNull(index))
                            Priority = (AppointmentPriorities)Convert.ToInt32(ExtractField(reader, index));
                        else
                            Priority = AppointmentPriorities.None;
                        break;
                    case "STATUS":
                        // Status follows the same rule as Priority. Its integer value later
                        // indexes Statuses in StatusText.
                        if (!reader.IsDBNull(index))
                            Status = (AppointmentStatuses)Convert.ToInt32(ExtractField(reader, index));
                        else
                            Status = AppointmentStatuses.None;
                        break;
                    case "DATE_RECEIVED":
                        if (!reader.IsDBNull(index))
                            DateReceived = (DateTime)ExtractField(reader, index);
                        else
                            DateReceived = null;
                        break;
                    case "DATE_PROCESSED":
                        if (!reader.IsDBNull(index))
                            DateProcessed = (DateTime)ExtractField(reader, index);
                        else
                            DateProcessed = null;
                        break;
                    case "XML_DATA":
                        // XML_DATA has no IsDBNull check. The extracted value is cast straight to
                        // a byte array, and any other type ends up in the catch below.
                        XMLData = (byte[])ExtractField(reader, index);
                        break;
                    case "ERROR_MESSAGE":
                        ErrorMessage = ExtractField(reader, index).ToString();
                        break;
                    case "TIMEZONE":
                        // Convert.ToInt32 widens the smallint value. NULL gives null rather than
                        // 0, unlike the default constructor.
                        if (!reader.IsDBNull(index))
                            Timezone = Convert.ToInt32(ExtractField(reader, index));
                        else
                            Timezone = null;
                        break;
                    case "STUB_PROCESSED":
                        // STUB_PROCESSED goes through its property, while the timestamp column
                        // below writes its field directly.
                        StubProcessed = ExtractField(reader, index).ToString();
                        break;
                    case "STUB_PROCESSED_TIMESTAMP":
                        if (!reader.IsDBNull(index))
                            m_StubProcessedDateTime = (DateTime)ExtractField(reader, index);
                        else
                            m_StubProcessedDateTime = null;
                        break;
                    default:
                        // Columns not named above are handed to the base class, and the base
                        // result becomes this method's result.
                        success = base.SetValue(index, ref reader);
                        break;
                }
            }
            catch (Exception ex)
            {
                // A failed cast or conversion is recorded in LastErrorMessage, reported, and
                // signalled as false without propagating. The column's property keeps its earlier
                // value, and Complete later appends LastErrorMessage to its error text.
                LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
                ExceptionHandler.HandleException(ex);
                success = false;
            }

            return success;
        }

        /// <summary>
        /// Evaluation Employee
        /// </summary>
        public NgwebEvaluationXref EvaluationEmployee
        {
            // Returns the value cached by the evaluation-id constructor. It stays null for objects
            // built any other way, even after LoadEvaluationEmployee is called.
            get { return m_EvaluationEmployee; }
        }

        /// <summary>
        /// Runs a new cross-reference query for this EvaluationId, limited to employee entries, on
        /// every call, and returns the first entry when several exist. It does not store the result
        /// in EvaluationEmployee.
        /// </summary>
        public NgwebEvaluationXref LoadEvaluationEmployee(ClientDatabaseConnection cdb)
        {
            NgwebEvaluationXrefCollection evaluationEmployees = new NgwebEvaluationXrefCollection(cdb, EvaluationId, EvaluationPersonIndicators.Employee);
            // A request with no employee cross-reference has no employee, so null is returned.
            return evaluationEmployees.Count > 0 ? evaluationEmployees[0] : null;
        }

        #region System Properties

        /// <summary>
        /// Gets or sets the evaluation_id
        /// </summary>
        /// <remarks>
        ///  uniqueidentifier[16] --  Precision :      Scale :       Nullable : false
        /// </remarks>
        [DescriptionAttribute("evaluation_id  uniqueidentifier[16] --  Precision :      Scale :       Nullable : false")]
        [Browsable(true)]
        [MaxLengthAttribute(36)]
        [ValueRequiredAttribute()]
        public string EvaluationId
        {
            get { return m_EvaluationId; }
            set
            {
                m_EvaluationId = value;
                // Each setter in this region sets IsDirty to true even when the new value equals
                // the old one.
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the provider_id
        /// </summary>
        /// <remarks>
        ///  uniqueidentifier[16] --  Precision :      Scale :       Nullable : false
        /// </remarks>
        [DescriptionAttribute("provider_id  uniqueidentifier[16] --  Precision :      Scale :       Nullable : false")]
        [Browsable(true)]
        [MaxLengthAttribute(36)]
        [ValueRequiredAttribute()]
        public string ProviderId
        {
            get { return m_ProviderId; }
            set
            {
                m_ProviderId = value;
                this.IsDirty = true;
            }
        }
        //318337: Adds routing group property
        public string RoutingGroup
        {
            get
            {
                // Each read calls GetRoutingGroupById, which opens its own database connection.
                // Nothing is cached, so every read of this property costs fresh queries.
                return GetRoutingGroupById(NxPracticeId, m_ProviderId);
            }
        }
        //318337: Adds Location Id property
        public string LocationId
        {
            get { return m_LocationId; }
            set
            {
                // The location id is saved through SmartParamGaldaRelGuid in both the insert and
                // the update.
                m_LocationId = value;
                this.IsDirty = true;
            }
        }

        /// <summary>
        /// Get the Routing Group using the Id from the online.identity table
        /// </summary>
        /// <returns></returns>
        private String GetRoutingGroupById(String sNxPracticeId, String Id)
        {
            // Both ids are required. If either is null or empty, the method returns an empty name
            // without opening a connection.
            if (string.IsNullOrEmpty(sNxPracticeId) || string.IsNullOrEmpty(Id))
            {
                return string.Empty;
            }

            string routingGroup = string.Empty;
            // This method opens and disposes its own connection, unlike SetProviderColumn, which
            // uses the caller's.
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                // Routing tree nodes for the practice's appointment category are searched first.
                // The first node whose Id equals the given id wins, compared ordinally and
                // case-sensitively by string.Equals.
                GaldaRelRoutingTree routingGroups = new GaldaRelRoutingTree(cdb, sNxPracticeId, MessageCategories.Appointment);
                foreach (GaldaRelRoutingTreeNode routingGroupObject in routingGroups)
                {
                    if (string.Equals(routingGroupObject.Id, Id))
                    {
                        routingGroup = routingGroupObject.Name;
                        break;
                    }
                }

                // Online identities are searched only when no routing node matched, so if the id
                // appears in both lists the routing node's name is kept.
                if (string.IsNullOrEmpty(routingGroup))
                {
                    OnlineIdentitiesCollection onlineIdentities = new OnlineIdentitiesCollection(cdb, MessageCategories.Appointment, sNxPracticeId);
                    foreach (OnlineIdentity rg in onlineIdentities)
                    {
                        if (string.Equals(rg.Id, Id))
                        {
                            routingGroup = rg.Name;
                            break;
                        }
                    }
                }
            }
            // Empty when neither list contains the id.
            return routingGroup;
        }

        /// <summary>
        ///  Initializes all the common columns.
        /// </summary>
        public void InitUI(ClientDatabaseConnection cdb)
        {
            // The provider name is set before the employee name. An exception in SetProviderColumn
            // skips SetFromColumn, and any exception is reported and swallowed, leaving the
            // display fields as far as they got.
            try
            {
                SetProviderColumn(cdb);
                SetFromColumn(cdb);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Set the value of the Provider column
        /// </summary>
        private void SetProviderColumn(ClientDatabaseConnection cdb)
        {
            // Cleared first, so a name from an earlier call never survives a missing id or a
            // failed lookup.
            m_ReqOnlineIdName = String.Empty;

            if (String.IsNullOrEmpty(NxPracticeId) || string.IsNullOrEmpty(m_ProviderId))
            {
                return;
            }


            // Same two-stage search as GetRoutingGroupById, but on the caller's connection, with
            // the result stored in the base-class field m_ReqOnlineIdName rather than returned.
            GaldaRelRoutingTree routingGroups = new GaldaRelRoutingTree(cdb, NxPracticeId, MessageCategories.Appointment);
            foreach (GaldaRelRoutingTreeNode routingGroup in routingGroups)
            {
                if (string.Equals(routingGroup.Id, m_ProviderId))
                {
                    m_ReqOnlineIdName = routingGroup.Name;
                    break;
                }
            }

            // Online identities are consulted only when no routing node matched the provider id.
            if (string.IsNullOrEmpty(m_ReqOnlineIdName))
            {
                OnlineIdentitiesCollection onlineIdentities = new OnlineIdentitiesCollection(cdb, MessageCategories.Appointment, NxPracticeId);
                foreach (OnlineIdentity rg in onlineIdentities)
                {
                    if (string.Equals(rg.Id, m_ProviderId))
                    {
                        m_ReqOnlineIdName = rg.Name;
                        break;
                    }
                }
            }
        }

        private void SetFromColumn(ClientDatabaseConnection cdb)
        {
            // The base-class field receives the whole formatted name, not only the first name. It
            // is cleared first, so a request with no employee cross-reference shows empty.
            m_PatientFirstName = String.Empty;

            string lastName = String.Empty;
            string middleName = String.Empty;
            string firstName = String.Empty;

            // Only the first employee cross-reference is used when several exist.
            NgwebEvaluationXrefCollection nevxC = new NgwebEvaluationXrefCollection(cdb, m_EvaluationId, EvaluationPersonIndicators.Employee);
            if (nevxC.Count > 0)
            {
                // A loaded person record is preferred over the name stored in the
                // cross-reference's XML.
                EmrPerson emrPerson = nevxC[0].LoadPerson(cdb);

                if (emrPerson != null)
                {
                    lastName = emrPerson.LastName;
                    middleName = emrPerson.MiddleName;
                    firstName = emrPerson.FirstName;
                }
                else
                {
                    // With no person record, the name comes from the cross-reference's own XML
                    // bytes converted to a string. The root must have LastName, MiddleName and
                    // FirstName children: SelectSingleNode returns null for a missing one, reading
                    // InnerText then throws, and InitUI catches it.
                    System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                    xmlDoc.LoadXml(UtilityFunctions.ConvertByteArrayToString(nevxC[0].XMLData));

                    System.Xml.XmlElement root = xmlDoc.DocumentElement;
                    lastName = root.SelectSingleNode("LastName").InnerText;
                    middleName = root.SelectSingleNode("MiddleName").InnerText;
                    firstName = root.SelectSingleNode("FirstName").InnerText;
                }

                // The format is "last, first middle". LastName "A", FirstName "B" and MiddleName
                // "C" give "A, B C", and an empty middle name leaves a trailing space, "A, B ".
                m_PatientFirstName = string.Format("{0}, {1} {2}", lastName, firstName, middleName);
            }
        }

        /// <summary>
        /// Retrieves the employee name from the ngweb_evaluation_xref table
        /// </summary>
        private string GetEmployeeName()
        {
            // Builds the same formatted name as SetFromColumn, but on its own connection and
            // without touching any field. It returns empty when there is no evaluation id or no
            // employee cross-reference.
            if (String.IsNullOrEmpty(m_EvaluationId))
            {
                return String.Empty;
            }

            string lastName = String.Empty;
            string middleName = String.Empty;
            string firstName = String.Empty;

            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                NgwebEvaluationXrefCollection nevxC = new NgwebEvaluationXrefCollection(cdb, m_EvaluationId, EvaluationPersonIndicators.Employee);
                if (nevxC.Count > 0)
                {
                    EmrPerson emrPerson = nevxC[0].LoadPerson(cdb);

                    if (emrPerson != null)
                    {
                        lastName = emrPerson.LastName;
                        middleName = emrPerson.MiddleName;
                        firstName = emrPerson.FirstName;
                    }
                    else
                    {
                        // Nothing here catches a missing XML element or invalid XML, so those
                        // exceptions reach the caller.
                        System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                        xmlDoc.LoadXml(UtilityFunctions.ConvertByteArrayToString(nevxC[0].XMLData));

                        System.Xml.XmlElement root = xmlDoc.DocumentElement;
                        lastName = root.SelectSingleNode("LastName").InnerText;
                        middleName = root.SelectSingleNode("MiddleName").InnerText;
                        firstName = root.SelectSingleNode("FirstName").InnerText;
                    }

                    // The return inside the using block disposes the connection before the name
                    // reaches the caller.
                    return string.Format("{0}, {1} {2}", lastName, firstName, middleName);
                }
                else
                {
                    return String.Empty;
                }
            }
        }


        /// <summary>
        /// Gets or sets the practice_id
        /// </summary>
        /// <remarks>
        ///  uniqueidentifier[4] --  Precision :      Scale :       Nullable : false
        /// </remarks>
        [DescriptionAttribute("practice_id  uniqueidentifier[4] --  Precision :      Scale :       Nullable : false")]
        [Browsable(true)]
        [MaxLengthAttribute(4)]
        [ValueRequiredAttribute()]
        public string PracticeId
        {
            // MaxLength is 4 here, against 36 for the guid ids. The practice id is bound as a
            // plain string on save, while the update binds nx_practice_id through
            // SmartParamGaldaRelGuid.
            get { return m_PracticeId; }
            set
            {
                m_PracticeId = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the ain
        /// </summary>
        /// <remarks>
        ///  varchar[40] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("ain   varchar[40] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(40)]
        public string AIN
        {
            get { return m_AIN; }
            set
            {
                m_AIN = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the OtherID
        /// </summary>
        public string OtherId
        {
            get { return m_OtherId; }
            set
            {
                m_OtherId = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the hro_name
        /// </summary>
        /// <remarks>
        ///  varchar[255] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("hro_name   varchar[255] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(255)]
        public string HROName
        {
            get { return m_HROName; }
            set
            {
                m_HROName = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the station
        /// </summary>
        /// <remarks>
        ///  varchar[255] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("station   varchar[255] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(255)]
        public string Station
        {
            get { return m_Station; }
            set
            {
                m_Station = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the request_source
        /// </summary>
        /// <remarks>
        ///  varchar[255] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("request_source    varchar[255] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(255)]
        public string RequestSource
        {
            get { return m_RequestSource; }
            set
            {
                m_RequestSource = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the travel_date
        /// </summary>
        /// <remarks>
        ///  datetime[8] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("travel_date  datetime[8] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        public DateTime? TravelDate
        {
            get { return m_TravelDate; }
            set
            {
                m_TravelDate = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the travel_type
        /// </summary>
        /// <remarks>
        ///  varchar[255] --  Precision :      Scale :       Nullable : false
        /// </remarks>
        [DescriptionAttribute("travel_type  varchar[255] --  Precision :      Scale :       Nullable : false")]
        [Browsable(true)]
        [MaxLengthAttribute(255)]
        public string TravelType
        {
            get { return m_TravelType; }
            set
            {
                m_TravelType = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the comments
        /// </summary>
        /// <remarks>
        ///  varchar[255] --  Precision :      Scale :       Nullable : false
        /// </remarks>
        [DescriptionAttribute("comments  varchar[255] --  Precision :      Scale :       Nullable : false")]
        [Browsable(true)]
        [MaxLengthAttribute(255)]
        public string Comments
        {
            get { return m_Comments; }
            set
            {
                m_Comments = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the work_phone_secure
        /// </summary>
        /// <remarks>
        ///  varchar[40] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("work_phone_secure   varchar[40] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(40)]
        public string WorkPhoneSecure
        {
            get { return m_WorkPhoneSecure; }
            set
            {
                m_WorkPhoneSecure = value;
                this.IsDirty = true;
            }
        }

        /// <summary>
        /// Gets or sets the work_phone_nonsecure
        /// </summary>
        /// <remarks>
        ///  varchar[40] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("work_phone_nonsecure   varchar[40] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(40)]
        public string WorkPhoneNonSecure
        {
            get { return m_WorkPhoneNonSecure; }
            set
            {
                m_WorkPhoneNonSecure = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the title
        /// </summary>
        /// <remarks>
        ///  varchar[40] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("title   varchar[40] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(40)]
        public string Title
        {
            get { return m_Title; }
            set
            {
                m_Title = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the grade
        /// </summary>
        /// <remarks>
        ///  varchar[40] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("grade   varchar[40] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(40)]
        public string Grade
        {
            get { return m_Grade; }
            set
            {
                m_Grade = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the assigned_organization
        /// </summary>
        /// <remarks>
        ///  varchar[40] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("assigned_organization   varchar[40] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(40)]
        public string AssignedOrganization
        {
            get { return m_AssignedOrganization; }
            set
            {
                m_AssignedOrganization = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the evaluation_type
        /// </summary>
        /// <remarks>
        ///  varchar[40] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("evaluation_type   varchar[40] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(40)]
        public string EvaluationType
        {
            get { return m_EvaluationType; }
            set
            {
                m_EvaluationType = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the special_program
        /// </summary>
        /// <remarks>
        ///  varchar[40] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("special_program   varchar[40] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        [MaxLengthAttribute(40)]
        public string SpecialProgram
        {
            get { return m_SpecialProgram; }
            set
            {
                m_SpecialProgram = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the date_received
        /// </summary>
        /// <remarks>
        ///  datetime[8] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("date_received  datetime[8] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        public DateTime? DateReceived
        {
            get { return m_DateReceived; }
            set
            {
                m_DateReceived = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the date_processed
        /// </summary>
        /// <remarks>
        ///  datetime[8] --  Precision :      Scale :       Nullable : true
        /// </remarks>
        [DescriptionAttribute("date_processed  datetime[8] --  Precision :      Scale :       Nullable : true")]
        [Browsable(true)]
        public DateTime? DateProcessed
        {
            get { return m_DateProcessed; }
            set
            {
                m_DateProcessed = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the error_message
        /// </summary>
        /// <remarks>
        ///  varchar[255] --  Precision :      Scale :       Nullable : false
        /// </remarks>
        [DescriptionAttribute("error_message  varchar[255] --  Precision :      Scale :       Nullable : false")]
        [Browsable(true)]
        [MaxLengthAttribute(255)]
        public string ErrorMessage
        {
            get { return m_ErrorMessage; }
            set
            {
                m_ErrorMessage = value;
                this.IsDirty = true;
            }
        }
        /// <summary>
        /// Gets or sets the xml_data
        /// </summary>
        /// <remarks>
        ///  byte[] --  Precision :      Scale :       Nullable : false
        /// </remarks>
        [DescriptionAttribute("xml_data  byte[] --  Precision :      Scale :       Nullable : false")]
        [Browsable(true)]
        public byte[] XMLData
        {
            // Stores the caller's array reference, so later changes to that array by the caller
            // show in what gets saved.
            get { return m_XMLData; }
            set
            {
                m_XMLData = value;
                this.IsDirty = true;
            }
        }

        /// <summary>
        /// Gets or sets the timezone
        /// </summary>
        /// <remarks>
        ///  smallint[2] --  Precision :5     Scale : 0     Nullable : true
        /// </remarks>
        [DescriptionAttribute("timezone  smallint[2] --  Precision :5     Scale : 0     Nullable : true")]
        [Browsable(true)]
        public int? Timezone
        {
            get { return m_Timezone; }
            set
            {
                // Null means no timezone, and it is passed to the timezone parameter as is.
                m_Timezone = value;
                this.IsDirty = true;
            }
        }
        public DateTime? StubProcessedDate
        {
            get { return m_StubProcessedDateTime; }
            set
            {
                m_StubProcessedDateTime = value;
                this.IsDirty = true;
            }
        }
        public string StubProcessed
        {
            get { return m_StubProcessed; }
            set
            {
                m_StubProcessed = value;
                this.IsDirty = true;
            }
        }

        #endregion

        /// <summary>
        /// SQL exists statement.
        /// </summary>
        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            // Counts only rows with delete_ind 'N' and this evaluation id, so a row marked deleted
            // with the same id is not counted.
            const string SELECT = "SELECT COUNT(*) FROM ngweb_evaluation_req WHERE delete_ind = 'N' AND (evaluation_id = @evaluation_id)";

            return SELECT;
        }

        /// <summary>
        /// SQL exists statement values.
        /// </summary>
        protected override SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            // Only @evaluation_id is bound, read from the property at the moment of the call.
            List<SmartParam> sqlParams = new List<SmartParam>
            {
                new SmartParam("@evaluation_id", EvaluationId)
            };

            return sqlParams.ToArray();
        }

        #region Insert values

        /// <summary>
        /// SQL insert statement.
        /// </summary>
        /// <returns></returns>
        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            // The column list and the VALUES list pair up by position. A new column must go into
            // both lists at the same place and get a matching parameter. The timestamp placeholder
            // name must match the one added in SQLInsertValues exactly.
            const string INSERT = @"INSERT INTO ngweb_evaluation_req (
                    row_id, evaluation_id, provider_id, practice_id, nx_practice_id,
                    hro_name, travel_type, travel_date, work_phone_secure, work_phone_nonsecure,
                    title, grade, assigned_organization, evaluation_type, special_program,
                    priority, status, comments, ain, station, request_source, 
                    date_received, date_processed, error_message, xml_data, 
                    delete_ind, created_by, create_timestamp, modified_by, modify_timestamp, timezone,
                    location_id, STUB_PROCESSED, STUB_PROCESSED_TIMESTAMP
					) VALUES (
                    @Id, @evaluation_id, @provider_id, @practice_id, @nx_practice_id,
                    @hro_name, @travel_type, @travel_date, @work_phone_secure, @work_phone_nonsecure,
                    @title, @grade, @assigned_organization, @evaluation_type, @special_program,
                    @priority, @status, @comments, @ain, @station, @request_source, 
                    @date_received, @date_processed, @error_message, @xml_data, 
                    @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp, @timezone,
                    @location_id, @STUB_PROCESSED, @1STUB_PROCESSED_TIMESTAMP
			        )";

            return INSERT;
        }

        /// <summary>
        /// SQL insert statement values.
        /// </summary>
        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            // Starts from the parameters the base class returns. This method adds none for @Id,
            // @nx_practice_id, @delete_ind, @created_by, @create_timestamp, @modified_by or
            // @modify_timestamp, so those placeholders depend on that list.
            List<SmartParam> sqlParams = new List<SmartParam>(base.SQLInsertValues(cdb, currentUser));
            sqlParams.Add(new SmartParam("@evaluation_id", m_EvaluationId));
            // provider_id and location_id go through SmartParamGaldaRelGuid, while the other ids
            // are passed as plain strings.
            sqlParams.Add(new SmartParamGaldaRelGuid("@provider_id", m_ProviderId, cdb));
            // Practice id, and the text fields after it, are bound as plain strings.
            sqlParams.Add(new SmartParam("@practice_id", m_PracticeId));
            sqlParams.Add(new SmartParam("@hro_name", m_HROName));
            sqlParams.Add(new SmartParam("@travel_type", m_TravelType));
            sqlParams.Add(new SmartParam("@comments", m_Comments));
            sqlParams.Add(new SmartParam("@ain", m_AIN));
            sqlParams.Add(new SmartParam("@station", m_Station));
            sqlParams.Add(new SmartParam("@request_source", m_RequestSource));
            sqlParams.Add(new SmartParam("@work_phone_secure", m_WorkPhoneSecure));
            sqlParams.Add(new SmartParam("@work_phone_nonsecure", m_WorkPhoneNonSecure));
            sqlParams.Add(new SmartParam("@title", m_Title));
            sqlParams.Add(new SmartParam("@grade", m_Grade));
            sqlParams.Add(new SmartParam("@assigned_organization", m_AssignedOrganization));
            sqlParams.Add(new SmartParam("@evaluation_type", m_EvaluationType));
            sqlParams.Add(new SmartParam("@special_program", m_SpecialProgram));
            sqlParams.Add(new SmartParam("@priority", Priority));
            sqlParams.Add(new SmartParam("@status", Status));
            // Nullable dates are bound with an explicit DateTime type and input direction.
            sqlParams.Add(new SmartParam("@travel_date", m_TravelDate, DbDataTypes.DateTime, ParameterDirection.Input));
            sqlParams.Add(new SmartParam("@date_received", m_DateReceived, DbDataTypes.DateTime, ParameterDirection.Input));
            sqlParams.Add(new SmartParam("@date_processed", m_DateProcessed, DbDataTypes.DateTime, ParameterDirection.Input));
            // The error message goes through SmartParamNullableString, unlike the other text
            // fields.
            sqlParams.Add(new SmartParamNullableString("@error_message", m_ErrorMessage));
            sqlParams.Add(new SmartParamGaldaRelGuid("@location_id", m_LocationId, cdb));

            // On Oracle the xml_data column may be CLOB or BLOB, so its type is looked up on every
            // save and the parameter type chosen to match. On other databases the type is left to
            // SmartParam.
            if (cdb.IsOracleDB)
            {
                bool isCLOB = true;

                isCLOB = cdb.IsDBFieldTypeOf("ngweb_evaluation_req", "xml_data", "CLOB");

                sqlParams.Add(new SmartParam("@xml_data", m_XMLData, isCLOB ? DbDataTypes.CLOB : DbDataTypes.BLOB, ParameterDirection.Input));
            }
            else
            {
                // Outside Oracle the bytes are passed with no explicit type.
                sqlParams.Add(new SmartParam("@xml_data", m_XMLData));
            }

            sqlParams.Add(new SmartParam("@timezone", m_Timezone));
            // The parameter name must match @1STUB_PROCESSED_TIMESTAMP in the statement text
            // character for character.
            sqlParams.Add(new SmartParam("@1STUB_PROCESSED_TIMESTAMP", m_StubProcessedDateTime, DbDataTypes.DateTime, ParameterDirection.Input));
            sqlParams.Add(new SmartParamNullableString("@STUB_PROCESSED", m_StubProcessed));

            return sqlParams.ToArray();
        }

        #endregion

        #region Update values

        /// <summary>
        /// SQL update statement.
        /// </summary>
        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            // Rows are matched on evaluation_id, which is not in the SET list, so an update never
            // changes the evaluation key. row_id and the creation columns are not written either.
            const string UPDATE = @"UPDATE ngweb_evaluation_req SET 
                    provider_id = @provider_id, 
                    practice_id = @practice_id, 
                    nx_practice_id = @nx_practice_id,
                    hro_name = @hro_name, 
                    travel_type = @travel_type, 
                    travel_date = @travel_date, 
                    work_phone_secure = @work_phone_secure, 
                    work_phone_nonsecure = @work_phone_nonsecure,
                    title = @title, 
                    grade = @grade, 
                    assigned_organization = @assigned_organization, 
                    evaluation_type = @evaluation_type, 
                    special_program = @special_program,
                    priority = @priority, 
                    status = @status, 
                    comments = @comments, 
                    ain = @ain, 
                    station = @station, 
                    request_source = @request_source, 
                    date_received = @date_received, 
                    date_processed = @date_processed, 
                    error_message = @error_message, 
                    xml_data = @xml_data, 
                    delete_ind = @delete_ind,
                    modified_by = @modified_by, 
                    modify_timestamp = @modify_timestamp, 
                    timezone = @timezone,
                    location_id = @location_id,
                    STUB_PROCESSED = @STUB_PROCESSED,
                    STUB_PROCESSED_TIMESTAMP = @1STUB_PROCESSED_TIMESTAMP
                    WHERE evaluation_id = @evaluation_id";

            return UPDATE;
        }

        /// <summary>
        /// SQL update statement values.
        /// </summary>
        protected override SmartParam[] SQLUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            // Unlike the insert, this list is built from scratch rather than from the base values,
            // so every placeholder in SQLUpdateStatement must be added here.
            List<SmartParam> sqlParams = new List<SmartParam>();

            sqlParams.Add(new SmartParamGaldaRelGuid("@Id", Id, cdb));
            sqlParams.Add(new SmartParam("@name", Name));
            // delete_ind is rewritten from IsDeleted on every update, as 'Y' or 'N'.
            sqlParams.Add(new SmartParam("@delete_ind", IsDeleted ? "Y" : "N"));
            sqlParams.Add(new SmartParamUserId("@modified_by", currentUser.Id, cdb, false));
            sqlParams.Add(new SmartParamUserId("@nx_modified_by", currentUser.Id, cdb, true));
            // modify_timestamp takes the current UTC time.
            sqlParams.Add(new SmartParamDateTimeUTCNow("@modify_timestamp"));
            // The evaluation id feeds the WHERE clause.
            sqlParams.Add(new SmartParam("@evaluation_id", m_EvaluationId));
            sqlParams.Add(new SmartParamGaldaRelGuid("@provider_id", m_ProviderId, cdb));
            sqlParams.Add(new SmartParam("@practice_id", m_PracticeId));
            // nx_practice_id is bound through SmartParamGaldaRelGuid here, like provider_id and
            // location_id.
            sqlParams.Add(new SmartParamGaldaRelGuid("@nx_practice_id", NxPracticeId, cdb));
            sqlParams.Add(new SmartParam("@hro_name", m_HROName));
            sqlParams.Add(new SmartParam("@travel_type", m_TravelType));
            sqlParams.Add(new SmartParam("@comments", m_Comments));
            sqlParams.Add(new SmartParam("@ain", m_AIN));
            sqlParams.Add(new SmartParam("@station", m_Station));
            sqlParams.Add(new SmartParam("@request_source", m_RequestSource));
            sqlParams.Add(new SmartParam("@work_phone_secure", m_WorkPhoneSecure));
            sqlParams.Add(new SmartParam("@work_phone_nonsecure", m_WorkPhoneNonSecure));
            sqlParams.Add(new SmartParam("@title", m_Title));
            sqlParams.Add(new SmartParam("@grade", m_Grade));
            sqlParams.Add(new SmartParam("@assigned_organization", m_AssignedOrganization));
            sqlParams.Add(new SmartParam("@evaluation_type", m_EvaluationType));
            sqlParams.Add(new SmartParam("@special_program", m_SpecialProgram));
            sqlParams.Add(new SmartParam("@priority", Priority));
            sqlParams.Add(new SmartParam("@status", Status));
            sqlParams.Add(new SmartParam("@travel_date", m_TravelDate, DbDataTypes.DateTime, ParameterDirection.Input));
            sqlParams.Add(new SmartParam("@date_received", m_DateReceived, DbDataTypes.DateTime, ParameterDirection.Input));
            sqlParams.Add(new SmartParam("@date_processed", m_DateProcessed, DbDataTypes.DateTime, ParameterDirection.Input));
            sqlParams.Add(new SmartParamNullableString("@error_message", m_ErrorMessage));
            sqlParams.Add(new SmartParamGaldaRelGuid("@location_id", m_LocationId, cdb));

            // Same Oracle CLOB or BLOB choice as in the insert, looked up again on every update.
            if (cdb.IsOracleDB)
            {
                bool isCLOB = true;

                isCLOB = cdb.IsDBFieldTypeOf("ngweb_evaluation_req", "xml_data", "CLOB");

                sqlParams.Add(new SmartParam("@xml_data", m_XMLData, isCLOB ? DbDataTypes.CLOB : DbDataTypes.BLOB, ParameterDirection.Input));
            }
            else
            {
                sqlParams.Add(new SmartParam("@xml_data", m_XMLData));
            }

            sqlParams.Add(new SmartParam("@timezone", m_Timezone));
            sqlParams.Add(new SmartParam("@1STUB_PROCESSED_TIMESTAMP", m_StubProcessedDateTime, DbDataTypes.DateTime, ParameterDirection.Input));
            // The stub flag uses SmartParamNullableString, like the error message.
            sqlParams.Add(new SmartParamNullableString("@STUB_PROCESSED", m_StubProcessed));

            return sqlParams.ToArray();
        }
        #endregion

        /// <summary>
        /// StatusText
        /// </summary>
        public String StatusText
        {
            get
            {
                // Indexes Statuses by the integer value of Status; Booked, value 2 as noted in
                // Complete, gives "Booked". An integer value outside 0 to 5 makes the array lookup
                // throw IndexOutOfRangeException.
                return Statuses[(int)Status];
            }
        }

        /// <summary>
        /// Marks the request processed and booked, saves it, and exports its data to appointments,
        /// all within one TransactionalBlock on the given connection.
        /// </summary>
        public void Complete(ClientDatabaseConnection cdb, NGWebObject user)
        {
            try
            {
                using (TransactionalBlock transaction = new TransactionalBlock(cdb))
                {
                    // DateProcessed takes local time from DateTime.Now, while modify_timestamp in
                    // the update uses UTC.
                    DateProcessed = DateTime.Now;
                    Status = AppointmentStatuses.Booked; // 2 => Booked
                    // A false result from Save skips the export and leads to the exception below.
                    bool success = this.Save(cdb, user);

                    if (success)
                    {
                        // The export runs before the block is completed, so its writes share the
                        // transactional block with the save.
                        NgwebAppointmentXref.ExportRequestDataToAppoitments(cdb, EvaluationId, user);
                    }

                    if (success)
                    {
                        // Complete is reached only when Save succeeded and the export did not
                        // throw. On any exception the block is disposed without Complete being
                        // called.
                        transaction.Complete();
                    }
                    else
                    {
                        throw new Exception(string.Format("Error occured while completing the request.\r\nPlease contact the administrator.{0}", LastErrorMessage));
                    }
                }
            }
            catch (Exception)
            {
                // Every failure, including the exception thrown just above and any from the
                // export, is replaced by a new Exception with the same generic text plus
                // LastErrorMessage. The caught exception is not attached to it.
                throw new Exception(string.Format("Error occured while completing the request.\r\nPlease contact the administrator.{0}", LastErrorMessage));
            }

        }
    }
}
