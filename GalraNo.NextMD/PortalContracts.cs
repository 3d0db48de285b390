using System;
using System.Collections.Generic;
using System.Data;
using System.Reflection;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.Data;

// Entities, enums and manager contracts of the portal's administration screens (routing rules, online
// profiles, notification templates, certificates, enrollment requests, EPM masters); written from
// their callers in the models (055) and screens.

namespace GalraNo.GaldaRel.Core
{
    /// <summary>
    /// A portal object read from a row: the base columns, then each other column into the property of
    /// that name (underscores and case ignored), so a query names its columns after the properties.
    /// </summary>
    [Serializable]
    public class NGWebRowObject : NGWebObject
    {
        public NGWebRowObject()
        { }

        public NGWebRowObject(IDataReader reader)
            : base(reader)
        { }

        static readonly string[] BaseColumns = { "ROW_ID", "DELETE_IND", "CREATED_BY", "MODIFIED_BY", "CREATE_TIMESTAMP", "MODIFY_TIMESTAMP" };

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string column = reader.GetName(index).Trim();
            if (Array.IndexOf(BaseColumns, column.ToUpper()) >= 0)
                return base.SetValue(index, ref reader);
            // A property under another casing (an XmlIgnore alias of the same value) gives way to the stored one.
            PropertyInfo prop = null;
            foreach (PropertyInfo candidate in GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
                if (string.Equals(candidate.Name, column.Replace("_", string.Empty), StringComparison.OrdinalIgnoreCase)
                    && (prop == null || prop.IsDefined(typeof(System.Xml.Serialization.XmlIgnoreAttribute), true)))
                    prop = candidate;
            if (prop == null || !prop.CanWrite)
                return true;
            object val = ExtractField(reader, index);
            if (val == null)
                return true;
            Type type = Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType;
            if (type.IsEnum)
                val = val is string ? Enum.Parse(type, (string)val, true) : Enum.ToObject(type, Convert.ToInt32(val));
            else if (type == typeof(bool) && val is string)
                val = ((string)val).Trim().ToUpper() == "Y" || ((string)val).Trim() == "1" || ((string)val).Trim().ToLower() == "true";
            else
                val = Convert.ChangeType(val, type);
            prop.SetValue(this, val, null);
            return true;
        }
    }

    /// <summary>An id and a display name that a list shows and the user selects.</summary>
    [Serializable]
    public class NGWebNameValuePair : NGWebRowObject
    {
        public NGWebNameValuePair()
        { }

        public NGWebNameValuePair(string id, string name)
            : this()
        {
            Id = id;
            Name = name;
        }

        public NGWebNameValuePair(IDataReader reader)
            : base(reader)
        { }
    }

    /// <summary>A user or a security group, as the user pickers list them.</summary>
    [Serializable]
    public class NGWebSecurityValuePair : NGWebNameValuePair
    {
        public NGWebSecurityValuePair()
        { }

        public NGWebSecurityValuePair(IDataReader reader)
            : base(reader)
        { }

        /// <summary>True for a group, false for a user.</summary>
        public bool IsGroup { get; set; }
    }

    /// <summary>One fault a validation found: the object and member at fault and the message shown.</summary>
    [Serializable]
    public class ValidationError
    {
        public ValidationError()
        { }

        public ValidationError(object source, string memberName, string message)
        {
            Source = source;
            MemberName = memberName;
            Message = message;
        }

        public object Source { get; set; }

        public string MemberName { get; set; }

        public string Message { get; set; }

        public override string ToString()
        {
            return Message;
        }
    }

    /// <summary>The faults of a failed validation, shown to the user.</summary>
    public class ValidationErrorsCollection : List<ValidationError>
    {
        /// <summary>A fault known by its message only.</summary>
        public void Add(string message)
        {
            Add(new ValidationError(null, string.Empty, message));
        }
    }
}

namespace GalraNo.GaldaRel
{
    /// <summary>
    /// The session of the portal's administration screens: the logged-in user and the practice and
    /// enterprise worked on. One instance per process (Instance), passed to the models and managers.
    /// </summary>
    public partial class GaldaRelSessionGlobals : GalraNo.GaldaRel.Contracts.ISession
    {
        static GaldaRelSessionGlobals s_Instance;

        public GaldaRelSessionGlobals()
        {
            CurrentPractice = new GaldaRelPractice();
            CurrentEnterprise = new GaldaRelEnterprise();
            CurrentUserId = CurrentPracticeEmrId = CurrentEnterpriseEmrId = string.Empty;
        }

        public static GaldaRelSessionGlobals Instance
        {
            get
            {
                if (s_Instance == null)
                    s_Instance = new GaldaRelSessionGlobals();
                return s_Instance;
            }
            set { s_Instance = value; }
        }

        public NGWebEntity User { get; set; }

        private string m_CurrentUserId;

        /// <summary>The EMR id of the user signed in (CurrentUser's, unless one was set).</summary>
        public string CurrentUserId
        {
            get { return !string.IsNullOrEmpty(m_CurrentUserId) || CurrentUser == null ? m_CurrentUserId : CurrentUser.Id; }
            set { m_CurrentUserId = value; }
        }

        public string Environment { get; set; }

        public string LogTargetName { get; set; }

        public GaldaRelPractice CurrentPractice { get; set; }

        public GaldaRelEnterprise CurrentEnterprise { get; set; }

        private string m_CurrentPracticeEmrId;
        private string m_CurrentEnterpriseEmrId;

        /// <summary>The EMR ids of the practice and enterprise worked on (CurrentPractice's and CurrentEnterprise's, unless set).</summary>
        public string CurrentPracticeEmrId
        {
            get { return !string.IsNullOrEmpty(m_CurrentPracticeEmrId) || CurrentPractice == null ? m_CurrentPracticeEmrId : CurrentPractice.PracticeId; }
            set { m_CurrentPracticeEmrId = value; }
        }

        public string CurrentEnterpriseEmrId
        {
            get { return !string.IsNullOrEmpty(m_CurrentEnterpriseEmrId) || CurrentEnterprise == null ? m_CurrentEnterpriseEmrId : CurrentEnterprise.EMRId; }
            set { m_CurrentEnterpriseEmrId = value; }
        }

        /// <summary>The host program the screens run in.</summary>
        public enum ApplicationType
        {
            Unknown, EPM, EMR, ICS, FileMaint, NGEMR, NGPM, DeliverToDAL, GalraNoConnect, GalraNoMD_CLR21
        }

        /// <summary>Which patients' items a user is kept from (the list type of the user's patient list).</summary>
        public enum UserRestrictionType
        {
            NonRestricted, IncludedAll, ExcludededAll, IncludedEmergency, ExcludedEmergency, BlockedAppt
        }

        public ApplicationType HostApplicationType { get; set; }

        /// <summary>The EMR user signed in.</summary>
        public GalraNo.GaldaRel.Practice.EmrUser CurrentUser { get; set; }

        public string CurrentEmrProviderId { get; set; }

        public string CurrentEmrLocationId { get; set; }

        public GalraNo.GaldaRel.Practice.GaldaRelLocation CurrentLocation { get; set; }

        public GalraNo.GaldaRel.Practice.GaldaRelProvider CurrentProvider { get; set; }

        public bool GenerateReadReceipt { get; set; }

        public string EmrImagesDirectory { get; set; }

        /// <summary>The patient whose enrollment was looked up last.</summary>
        public string LastEnrollmentCheckPatientId { get; set; }

        /// <summary>Set where the user's patient list restricts which items the user may open.</summary>
        public bool ApplyItemsRestrictionFlag { get; set; }

        public UserRestrictionType CurrentUserRestrictionType { get; set; }

        public int CurrentUserRestrictedCount { get; set; }

        /// <summary>
        /// True where the user's patient list restrictions apply and the item carries a restriction
        /// indicator (restricted_ind of the user's patient list, "E" on a message marked restricted)
        /// other than "N".
        /// </summary>
        public bool IsRestrictedItem(NGWebObject item)
        {
            if (!ApplyItemsRestrictionFlag || item == null)
                return false;
            string indicator = (item.RestrictionIndicator ?? string.Empty).Trim().ToUpper();
            return indicator.Length > 0 && indicator != "N";
        }
    }
}

namespace GalraNo.GaldaRel.Contracts
{
    public enum GaldaRelRoutingNodeTypes
    {
        Root, Top, CancelTop, CancelFallBack, EnrollTop, Case, CaseEPM, CaseEvent, Class, Department, Resource,
        EPMResource, Event, External, Location, MessageType, UserRoute, GroupRoute, InboxGroupRoute,
        // The kinds the portal screens route to besides; no source gives their values, so they follow on.
        User, TaskGroup, SecurityGroup, Security, Delegate, Recipient, Provider, ProviderClasses, PrimaryClinician,
        OnlineIdentity, OnlineProfile, OnlineProfileUser, OnlineProfileTaskGroup, OnlineProfileSecurityGroup,
        CareProvider, CareProviderCategory
    }

    public enum GaldaRelAppointmentRequestType { None, NonRealTime, Realtime }

    /// <summary>
    /// The kinds of message a practice routes (stored as the number); myQueue, Inbox and Group are the
    /// lists of the EMR work-flow grid. The screens name some kinds under more than one name; those
    /// names stand for the same value.
    /// </summary>
    public enum MessageCategories
    {
        None, Appointment, ApptCancellation, PatientInitiatedEnrollment, OnlineMessage,
        MedicationRenewal, OnlineFormSet, Forms, MedicalRecords, InstantMedicalHistory, Email, CHS, RX, Templates,
        myQueue, Inbox, Group,
        AppointmentRequest = Appointment,
        Appointments = Appointment,
        MedRenewal = MedicationRenewal,
        MedRenewals = MedicationRenewal,
        MedicationRenewals = MedicationRenewal,
        Refill = MedicationRenewal
    }

    public enum NGPreferenceTypes { None, AppointmentRequest }

    /// <summary>
    /// A node of a practice's routing tree (appointment, cancellation and enrollment rules, online
    /// profiles): what it stands for (NodeType, NodeObjectId) and its parent node.
    /// </summary>
    [Serializable]
    public class GaldaRelRoutingNode : GalraNo.GaldaRel.Core.NGWebNameValuePair
    {
        public GaldaRelRoutingNode()
        {
            ParentId = NodeObjectId = NxPracticeId = PracticeId = Description = InstructionText = string.Empty;
            ChildNodes = new List<GaldaRelRoutingNode>();
        }

        public GaldaRelRoutingNode(IDataReader reader)
            : base(reader)
        {
            ChildNodes = new List<GaldaRelRoutingNode>();
        }

        public string ParentId { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public GaldaRelRoutingNode Parent { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public List<GaldaRelRoutingNode> ChildNodes { get; set; }

        public GaldaRelRoutingNodeTypes NodeType { get; set; }

        public string NodeObjectId { get; set; }

        public string NxPracticeId { get; set; }

        public string PracticeId { get; set; }

        public string Description { get; set; }

        public MessageCategories MessageCategory { get; set; }

        public GaldaRelAppointmentRequestType IsRealtime { get; set; }

        public GaldaRelAppointmentRequestType AppointmentRequestType { get; set; }

        public bool AvailableToEnrolledPatients { get; set; }

        public bool AvailableToNewEnrollment { get; set; }

        public string InstructionText { get; set; }

        public bool NoReply { get; set; }

        /// <summary>The columns a routing node is stored with (the routing rules' and the online profiles' tables).</summary>
        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@parent_id", ParentId ?? string.Empty));
            parms.Add(new SmartParam("@node_type", (int)NodeType));
            parms.Add(new SmartParam("@node_object_id", NodeObjectId ?? string.Empty));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@practice_id", PracticeId ?? string.Empty));
            parms.Add(new SmartParam("@description", Description ?? string.Empty));
            parms.Add(new SmartParam("@message_category", (int)MessageCategory));
            parms.Add(new SmartParam("@is_realtime", (int)IsRealtime));
            parms.Add(new SmartParam("@appointment_request_type", (int)AppointmentRequestType));
            parms.Add(new SmartParam("@available_to_enrolled_patients", AvailableToEnrolledPatients ? 1 : 0));
            parms.Add(new SmartParam("@available_to_new_enrollment", AvailableToNewEnrollment ? 1 : 0));
            parms.Add(new SmartParam("@instruction_text", InstructionText ?? string.Empty));
            parms.Add(new SmartParam("@no_reply", NoReply ? 1 : 0));
            return parms.ToArray();
        }
    }

    /// <summary>A person's preferred routing for a kind of request.</summary>
    [Serializable]
    public class GaldaRelRoutingPrefs : NGWebRowObject
    {
        public GaldaRelRoutingPrefs() { }
        public GaldaRelRoutingPrefs(IDataReader reader) : base(reader) { }
        public string PersonId { get; set; }
        public string NxPracticeId { get; set; }
        public int PreferenceType { get; set; }
        /// <summary>The routing node of the provider (online identity) and of the message sub-category chosen last time.</summary>
        public string OnlineIdentity { get; set; }
        public string MsgSubCategory { get; set; }
    }

    [Serializable]
    public class ApptInstruction : NGWebRowObject
    {
        public ApptInstruction() { }
        public ApptInstruction(IDataReader reader) : base(reader) { }
        public string RoutingNodeId { get; set; }
        public string InstructionText { get; set; }
    }

    [Serializable]
    public class ApptCancelReason : NGWebNameValuePair
    {
        public ApptCancelReason() { }
        public ApptCancelReason(IDataReader reader) : base(reader) { }
        public string NxPracticeId { get; set; }
        public string Description { get; set; }
    }

    [Serializable]
    public class EPMResources : NGWebNameValuePair
    {
        public EPMResources() { Description = string.Empty; }
        public EPMResources(IDataReader reader) : base(reader) { }
        public string Description { get; set; }
        public string ProviderId { get; set; }
        public string PracticeId { get; set; }
    }

    [Serializable]
    public partial class EPMEvents : NGWebNameValuePair
    {
        public EPMEvents() { }
        public EPMEvents(IDataReader reader) : base(reader) { }
        public string Description { get; set; }
        public string PracticeId { get; set; }
    }

    [Serializable]
    public class Location : NGWebNameValuePair
    {
        public Location() { }
        public Location(IDataReader reader) : base(reader) { }
        public string PracticeId { get; set; }
        public bool IsPatientSchedulable { get; set; }
        public string Phone { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }

        /// <summary>The location's postal address.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public LocationAddress Address
        {
            get { return new LocationAddress(this); }
        }
    }

    /// <summary>A location's postal address, printed one line a part.</summary>
    public class LocationAddress
    {
        readonly Location m_Location;

        public LocationAddress(Location location)
        {
            m_Location = location;
        }

        /// <summary>The address lines, the city line last, each ended by a line break; empty parts left out.</summary>
        public string GetPrintable()
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            foreach (string line in new string[] { m_Location.Address1, m_Location.Address2 })
                if (!string.IsNullOrEmpty(line))
                    sb.Append(line).Append("\r\n");
            string cityLine = ((m_Location.City ?? string.Empty) + ", " + (m_Location.State ?? string.Empty) + " " + (m_Location.Zip ?? string.Empty)).Trim(' ', ',');
            if (cityLine.Length > 0)
                sb.Append(cityLine).Append("\r\n");
            return sb.ToString();
        }
    }

    [Serializable]
    public partial class Provider : NGWebNameValuePair
    {
        public Provider() { }
        public Provider(IDataReader reader) : base(reader) { }
        public string PracticeId { get; set; }
    }

    [Serializable]
    public class ProviderClass : NGWebNameValuePair
    {
        public ProviderClass() { }
        public ProviderClass(IDataReader reader) : base(reader) { }
        public string PracticeId { get; set; }
    }

    public enum CustomNotificationType
    {
        CustomNotificationTemplate, CustomNotificationReminderLetter, CustomNotificationLetter, CustomNotificationCopy,
        // The name the template screen gives the first.
        Template = CustomNotificationTemplate
    }

    public enum EmailTemplateType
    {
        HTMLEmailTemplate, PlainTextTemplate, TextMessageTemplate,
        // The names the template screen gives them.
        HTML = HTMLEmailTemplate, PlainText = PlainTextTemplate, TextMessage = TextMessageTemplate
    }

    public interface IPracticeWebText
    {
        string Id { get; set; }
        string NxPracticeId { get; set; }
        string ItemValue { get; set; }
    }

    /// <summary>A text of a practice's notification template (HTML, plain text or text message).</summary>
    [Serializable]
    public class PracticeWebText : NGWebRowObject, IPracticeWebText
    {
        public PracticeWebText()
        {
            NxPracticeId = Description = ItemValue = DefaultValue = string.Empty;
        }
        public PracticeWebText(IDataReader reader) : base(reader) { }
        public string NxPracticeId { get; set; }
        public string Description { get; set; }
        public string ItemValue { get; set; }
        public string DefaultValue { get; set; }
        public int ItemId { get; set; }
        public EmailTemplateType EmailTemplateType { get; set; }
    }

    public interface ICustomNotificationTemplate
    {
        string Id { get; set; }
        string Name { get; set; }
        string Comments { get; set; }
        bool IsDirty { get; set; }
        bool IsDeleted { get; set; }
        string NxPracticeId { get; set; }
        CustomNotificationType NotificationTemplateType { get; set; }
        PracticeWebText NotificationTextHtml { get; set; }
        PracticeWebText NotificationPlainText { get; set; }
        PracticeWebText NotificationTextMessage { get; set; }
    }

    /// <summary>A practice's notification template: its three texts (HTML, plain text, text message).</summary>
    [Serializable]
    public class CustomNotificationTemplate : NGWebRowObject, ICustomNotificationTemplate
    {
        public CustomNotificationTemplate()
        {
            Comments = NxPracticeId = HTMLEmailTemplateId = PlainTextTemplateId = TextMessageTemplateId = string.Empty;
            TextHTMLEmailTemplate = TextPlainTextTemplate = TextTextMessageTemplate = string.Empty;
        }
        public CustomNotificationTemplate(IDataReader reader) : base(reader) { }
        public string Comments { get; set; }
        public string NxPracticeId { get; set; }
        public CustomNotificationType NotificationTemplateType { get; set; }
        public string HTMLEmailTemplateId { get; set; }
        public string PlainTextTemplateId { get; set; }
        public string TextMessageTemplateId { get; set; }
        public string TextHTMLEmailTemplate { get; set; }
        public string TextPlainTextTemplate { get; set; }
        public string TextTextMessageTemplate { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public PracticeWebText NotificationTextHtml { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public PracticeWebText NotificationPlainText { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public PracticeWebText NotificationTextMessage { get; set; }
    }

    [Serializable]
    public partial class ApptNotificationResourceItem : NGWebRowObject
    {
        public ApptNotificationResourceItem() { }
        public ApptNotificationResourceItem(IDataReader reader) : base(reader) { }
        public string NxPracticeId { get; set; }
        public string ResourceId { get; set; }
    }

    [Serializable]
    public partial class ApptNotificationConfigItem : NGWebRowObject
    {
        public ApptNotificationConfigItem() { }
        public ApptNotificationConfigItem(IDataReader reader) : base(reader) { }
        public string NxPracticeId { get; set; }
        public string EventId { get; set; }
        public string TemplateId { get; set; }

        /// <summary>The delete flag under its column's name.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public string delete_ind { get { return DeleteInd; } set { DeleteInd = value; } }
    }

    public enum CertificatePurpose
    {
        None,
        // The payment provider's certificate (the statements screen); no source gives its value: only uniqueness matters.
        PPE
    }

    /// <summary>A certificate a practice connects with; the user name and passwords are kept encrypted.</summary>
    [Serializable]
    public class CertificateEntity : NGWebRowObject
    {
        public CertificateEntity() { }
        public CertificateEntity(IDataReader reader) : base(reader) { }
        public string NxPracticeId { get; set; }
        public string CertFileName { get; set; }
        public string CertRawData { get; set; }
        public string CertPemFileName { get; set; }
        public string CertPemRawData { get; set; }
        public string CertInstallPwd { get; set; }
        public DateTime? CertStartDate { get; set; }
        public DateTime? CertExpDate { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public CertificatePurpose CertPurpose { get; set; }
    }

    public interface IAutoEnrollConfig
    {
        string NxPracticeId { get; set; }
    }

    /// <summary>A practice's bulk auto-enrollment settings.</summary>
    [Serializable]
    public class AutoEnrollConfig : NGWebRowObject, IAutoEnrollConfig
    {
        public AutoEnrollConfig() { }
        public AutoEnrollConfig(IDataReader reader) : base(reader) { }
        public string NxPracticeId { get; set; }
        public string AppName { get; set; }
        public string InstanceName { get; set; }
        public bool EnableBulkEnroll { get; set; }
        public bool ForceChangeCredentials { get; set; }
        public bool SendEmailNotifications { get; set; }
        public int SecurityQuestionId { get; set; }
        public string SelectedTemplateIds { get; set; }
    }

    public interface ITemplateSet
    {
        string Id { get; set; }
        string Name { get; set; }
    }

    [Serializable]
    public class TemplateSet : NGWebRowObject, ITemplateSet
    {
        public TemplateSet() { }
        public TemplateSet(IDataReader reader) : base(reader) { }
        public string NxPracticeId { get; set; }
    }

    [Serializable]
    public class PracticeDashBoard : NGWebRowObject
    {
        public PracticeDashBoard() { }
        public PracticeDashBoard(IDataReader reader) : base(reader) { }
        public string NxPracticeId { get; set; }
        public int NewEnrollmentRequests { get; set; }
        public int NewAppointmentRequests { get; set; }
        public int NewMessages { get; set; }
    }

    public interface IAccountPatientSetting
    {
        string Id { get; set; }
    }

    [Serializable]
    public class SurveyAnswer : NGWebRowObject
    {
        public SurveyAnswer() { }
        public SurveyAnswer(IDataReader reader) : base(reader) { }
    }

    public interface IRoutingRuleManager
    {
        GaldaRelRoutingNode[] FetchRoutingRules(string nxPracticeId);
        GaldaRelRoutingNode[] FetchCancelRoutingRules(string nxPracticeId);
        GaldaRelRoutingNode[] FetchEnrollRoutingRules(string nxPracticeId);
        ApptInstruction[] FetchAppointmentInstruction(string routingNodeId);
        GaldaRelRoutingPrefs[] FetchRoutingPrefs(string personId, string nxPracticeId, int preferenceType);
        bool Save(List<GaldaRelRoutingNode> rules, NGWebEntity user);
        ValidationErrorsCollection GetValidationErrors();
    }

    public interface IOnlineProfileManager
    {
        GaldaRelRoutingNode[] FetchOnlineProfile(string nxPracticeId);
        bool Save(List<GaldaRelRoutingNode> profiles, NGWebEntity user);
        ValidationErrorsCollection GetValidationErrors();
    }

    public interface ILocationManager
    {
        Location[] FetchPracticeLocations(string practiceId);
    }

    public interface IEPMMastersManager
    {
        EPMEvents[] FetchEPMEvents(string practiceId);
        EPMResources[] FetchEMPResourcesByPractice(string practiceId);
        EPMResources[] FetchEPMResourcesByProvider(string providerId, string practiceId);
    }

    public interface ICustomNotificationTemplateManager
    {
        ICustomNotificationTemplate[] FetchByPracticeId(string nxPracticeId);
        ICustomNotificationTemplate[] FetchNotificationByPracticeId(string nxPracticeId);
        bool Save(List<ICustomNotificationTemplate> templates, NGWebEntity user);
    }

    public interface IPracticeWebTextManager
    {
        bool Save(List<IPracticeWebText> texts, NGWebEntity user);
    }

    public interface IApptNotificationConfigManager
    {
        ApptNotificationConfigItem[] FetchbyPracticeID(string practiceId);
        bool Save(List<ApptNotificationConfigItem> items, NGWebEntity user);
    }

    public interface IApptNotificationResourceManager
    {
        ApptNotificationResourceItem[] FetchByPracticeID(string practiceId);
        bool Save(List<ApptNotificationResourceItem> items, NGWebEntity user);
    }

    public interface ICertificateManager
    {
        CertificateEntity[] FetchCertificate(string nxPracticeId);
        bool SaveCertificate(List<CertificateEntity> certificates);
        ValidationErrorsCollection GetValidationErrors();
    }

    /// <summary>An account's paperless-statement setting at one practice.</summary>
    [Serializable]
    public class AccountPatientSetting : NGWebRowObject, IAccountPatientSetting
    {
        public AccountPatientSetting() { }
        public AccountPatientSetting(IDataReader reader) : base(reader) { }
        public string AccountId { get; set; }
        public string NxPracticeId { get; set; }
        public string PracticeName { get; set; }
        public bool PaperlessEnabled { get; set; }
        public bool IsNew { get; set; }
        /// <summary>The person the setting is for.</summary>
        public string EntityId { get; set; }
        public string SettingName { get; set; }
        public string SettingValue { get; set; }
        /// <summary>Whether the patient is told of the change by e-mail.</summary>
        public bool SendNotification { get; set; }
    }
}

namespace GalraNo.NextMD.Contracts
{
    public enum EnrollmentRequestStatuses { New, Pending, ToBeProcessed, AcceptedAndProcessed, PostponedRequest, RejectedByUser, RejectedBySystem }

    /// <summary>An item of an inbox, read or not.</summary>
    public interface IInboxItem
    {
        bool IsReviewed { get; set; }
    }

    public interface IEnrollmentRequest : IInboxItem
    {
        string RequestId { get; set; }
        // What the enrollment screens read and set on a request besides.
        string Id { get; }
        string PersonName { get; }
        int AssignedTo { get; set; }
        GalraNo.GaldaRel.Practice.EmrPrincipalTypes AssignedToType { get; set; }
    }

    [Serializable]
    public class EnrollmentRequest : GalraNo.GaldaRel.Core.NGWebRowObject, IEnrollmentRequest
    {
        public EnrollmentRequest() { }
        public EnrollmentRequest(IDataReader reader) : base(reader) { }
        public string RequestId { get { return Id; } set { Id = value; } }
        public bool IsReviewed { get; set; }
        public string NxPracticeId { get; set; }
        public string NxEnterpriseId { get; set; }
        public string AssignedUserId { get; set; }
        public EnrollmentRequestStatuses CurrentStatus { get; set; }
        public string PersonName { get; set; }
        public int AssignedTo { get; set; }
        public GalraNo.GaldaRel.Practice.EmrPrincipalTypes AssignedToType { get; set; }
    }

    public interface IEnrollmentRequestManager
    {
        IEnrollmentRequest[] FetchRequests(string nxEnterpriseId, string nxPracticeId);
        IEnrollmentRequest[] FetchRequests(string nxEnterpriseId, string nxPracticeId, EnrollmentRequestStatuses[] statuses, bool includeDeleted);
        IEnrollmentRequest[] FetchDeletedRequests(string nxEnterpriseId, string nxPracticeId);
        IEnrollmentRequest[] FetchDeletedRequests(string nxEnterpriseId, string nxPracticeId, EnrollmentRequestStatuses[] statuses);
        IEnrollmentRequest[] FetchUserRequests(string nxEnterpriseId, string nxPracticeId, string userId, string[] secGroups, string[] usrGroups,
            string[] apptRoutRules, EnrollmentRequestStatuses[] statuses, bool isPassedOnTarget, bool isProcessedByTarget);
        IEnrollmentRequest FetchRequestItem(string requestId);
        bool MarkItemAsRead(EnrollmentRequest item);
        bool DeleteRequests(IEnumerable<IEnrollmentRequest> items);
        bool SaveEnrollmentRequest(EnrollmentRequest request);
    }
}

namespace GalraNo.GaldaRel.Documents
{
    public interface IICSImage
    {
        string Id { get; }
        string Name { get; }
        string EncounterId { get; }
        bool IsSelected { get; set; }
        // What the portal screens read and set on an image besides.
        string PersonId { get; }
        string DocumentId { get; }
        string Comments { get; }
        bool SendAnnotations { get; set; }
    }

    /// <summary>An item of a patient's chart that belongs to an encounter.</summary>
    public interface IEmrPatientDocument
    {
        string EncounterId { get; }
        // What the document pickers read and set besides.
        string Name { get; }
        bool IsSelected { get; set; }
    }

    /// <summary>A chart item of a patient at a practice, read from one of the chart tables.</summary>
    [Serializable]
    public partial class EmrChartItem : NGWebRowObject, IEmrPatientDocument
    {
        public EmrChartItem() { }
        public EmrChartItem(IDataReader reader) : base(reader) { }
        public string PersonId { get; set; }
        public string PracticeId { get; set; }
        public string EncounterId { get; set; }
    }

    [Serializable]
    public partial class ICSImage : EmrChartItem, IICSImage
    {
        public ICSImage() { }
        public ICSImage(IDataReader reader) : base(reader) { }
        public string DocumentId { get; set; }
        public string NXPracticeId { get; set; }
        public string Description { get; set; }
        public string Comments { get; set; }
    }

    [Serializable]
    public class EMRCrystalReport : EmrChartItem
    {
        public EMRCrystalReport() { }
        public EMRCrystalReport(IDataReader reader) : base(reader) { }
    }

    [Serializable]
    public partial class EMRPatientDocument : EmrChartItem
    {
        public EMRPatientDocument() { }
        public EMRPatientDocument(IDataReader reader) : base(reader) { }
    }

    [Serializable]
    public partial class EMRImage : EmrChartItem
    {
        public EMRImage() { }
        public EMRImage(IDataReader reader) : base(reader) { }

        /// <summary>The image's file (column file_data).</summary>
        public byte[] FileData { get; set; }
    }

    [Serializable]
    public class PatientEMail : EmrChartItem
    {
        public PatientEMail() { }
        public PatientEMail(IDataReader reader) : base(reader) { }
    }

    [Serializable]
    public class PatientEducation : EmrChartItem
    {
        public PatientEducation() { }
        public PatientEducation(IDataReader reader) : base(reader) { }
    }


    /// <summary>The rows of one of the chart tables for a patient at a practice.</summary>
    [Serializable]
    public class EmrChartItemCollection<T> : NGWebArrayList<T> where T : NGWebObject
    {
        public EmrChartItemCollection() { }

        protected EmrChartItemCollection(ClientDatabaseConnection cdb, string table, string patientId, string practiceId)
            : base(cdb, "SELECT * FROM " + table + " WHERE person_id = @person_id AND practice_id = @practice_id AND delete_ind = 'N'",
                new SmartParam("@person_id", patientId), new SmartParam("@practice_id", practiceId))
        { }
    }

    public partial class EMRCrystalReportCollection : EmrChartItemCollection<EMRCrystalReport>
    {
        public EMRCrystalReportCollection(ClientDatabaseConnection cdb, string patientId, string practiceId)
            : base(cdb, "nx_emr_crystal_report", patientId, practiceId) { }
    }

    public partial class EMRPatientDocumentCollection : EmrChartItemCollection<EMRPatientDocument>
    {
        public EMRPatientDocumentCollection(ClientDatabaseConnection cdb, string practiceId, string patientId)
            : base(cdb, "nx_emr_patient_document", patientId, practiceId) { }
    }

    public class EMRImageCollection : EmrChartItemCollection<EMRImage>
    {
        public EMRImageCollection(ClientDatabaseConnection cdb, string patientId, string practiceId)
            : base(cdb, "nx_emr_image", patientId, practiceId) { }

        /// <summary>The image of an id (a statement's image).</summary>
        public EMRImageCollection(ClientDatabaseConnection cdb, string imageId)
        {
            LoadFromDatabase(cdb, "SELECT * FROM nx_emr_image WHERE row_id = @row_id", new SmartParam("@row_id", imageId));
        }
    }

    public class PatientEMailCollection : EmrChartItemCollection<PatientEMail>
    {
        public PatientEMailCollection(ClientDatabaseConnection cdb, string patientId, string practiceId)
            : base(cdb, "nx_patient_email", patientId, practiceId) { }
    }

    public partial class PatientEducationCollection : EmrChartItemCollection<PatientEducation>
    {
        public PatientEducationCollection(ClientDatabaseConnection cdb, string patientId, string practiceId)
            : base(cdb, "nx_patient_education_item", patientId, practiceId) { }
    }

    public class PatientEncounterCollection : EmrChartItemCollection<PatientEncounter>
    {
        public PatientEncounterCollection(ClientDatabaseConnection cdb, string patientId, string practiceId)
            : base(cdb, "nx_patient_encounter", patientId, practiceId) { }

        /// <summary>The encounter of an id.</summary>
        public PatientEncounterCollection(ClientDatabaseConnection cdb, string encounterId)
        {
            LoadFromDatabase(cdb, "SELECT * FROM nx_patient_encounter WHERE row_id = @row_id", new SmartParam("@row_id", encounterId));
        }

        public void SortByEncounterDate(System.ComponentModel.ListSortDirection direction)
        {
            Sort((a, b) => direction == System.ComponentModel.ListSortDirection.Ascending
                ? a.EncounterDateTime.CompareTo(b.EncounterDateTime) : b.EncounterDateTime.CompareTo(a.EncounterDateTime));
        }
    }

    /// <summary>The reads of a document, oldest first.</summary>
    public class GaldaRelDocumentActionCollection : NGWebArrayList<GaldaRelDocumentAction>
    {
        public GaldaRelDocumentActionCollection()
        { }

        /// <summary>The actions on a chart document (its EMR id) for a person (table nx_document_action).</summary>
        public GaldaRelDocumentActionCollection(ClientDatabaseConnection cdb, string emrDocId, string personId)
            : base(cdb, "SELECT * FROM nx_document_action WHERE emr_doc_id = @emr_doc_id AND person_id = @person_id ORDER BY create_timestamp",
                new SmartParam("@emr_doc_id", emrDocId ?? string.Empty), new SmartParam("@person_id", personId ?? string.Empty))
        { }

        /// <summary>One line per read: when and by whom.</summary>
        public string WriteDocumentHistory()
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            foreach (GaldaRelDocumentAction a in this)
                sb.Append(a.ReadWhen.ToString("MM/dd/yyyy hh:mm tt")).Append(" ").Append(a.ReadbyName ?? a.ReadbyId).Append("<br />");
            return sb.ToString();
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    using GalraNo.GaldaRel.Core;

    /// <summary>A visit of a patient (the screens and 055 name it under GalraNo.GaldaRel.Practice).</summary>
    [Serializable]
    public partial class PatientEncounter : NGWebRowObject
    {
        public PatientEncounter() { }
        public PatientEncounter(IDataReader reader) : base(reader) { }
        public string RenderingProviderId { get; set; }
        public string SupervisorProviderId { get; set; }
        public string PersonId { get; set; }
        public string PracticeId { get; set; }
        public DateTime EncounterDateTime { get; set; }
    }
}
