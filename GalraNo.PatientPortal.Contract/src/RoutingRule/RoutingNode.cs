#region USING REGION

using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;
using GalraNo.PatientPortal.Contract.Appointments;

#endregion

namespace GalraNo.PatientPortal.Contract.RoutingRule
{
    /// <summary>
    /// This class is used to hold a single info for the Routing node.
    /// </summary>
    [DataContract(Namespace = "http://www.portalvendor.example/PatientPortal")]
    public class RoutingNode
    {
        #region Private Members

        /// <summary>
        /// ExtensionData has no DataMember attribute, so it is never written as an element of its
        /// own. The class does not declare IExtensibleDataObject, so the serializer will not fill
        /// it by itself.
        /// </summary>
        private ExtensionDataObject _extensionData;
        /// <summary>
        /// Every DataMember here takes its property name as its element name. Renaming a property
        /// therefore changes the wire contract for existing clients, even when the Column name
        /// stays the same.
        /// </summary>
        private string _rowId;
        private string _parentId;
        private string _nodeObjectId;
        private RoutingNodeTypes _nodeType;
        private string _name;
        private MessageCategoryType _messageCategoryId;
        /// <summary>
        /// A byte array is written by DataContractSerializer as a single base64 string. Null is
        /// sent as nil, and an empty array as an empty element, so callers must handle both.
        /// </summary>
        private byte[] _instructionText;
        /// <summary>
        /// A char field defaults to '\0' when nothing sets it. DataContractSerializer writes a char
        /// as its numeric code, not as a one-letter string.
        /// </summary>
        private char _isRealtime;
        /// <summary>
        /// This enum travels with no Column attribute. Its value comes from whatever sets the
        /// property after the row is read. An enum value outside the declared members fails
        /// serialization.
        /// </summary>
        private RoutingAppointmentRequestType _appointmentRequestType;
        private string _description;
        /// <summary>
        /// This count has no Column attribute, so it is not read from a column of that name. It
        /// defaults to 0 until the caller sets it.
        /// </summary>
        private int _numberOfUse;
        private string _practiceId;
        /// <summary>
        /// NoReply has no Column attribute and defaults to false, so a node reads as expecting
        /// replies unless something sets it.
        /// </summary>
        private bool _noReply;

        #endregion

        /// <summary>
        /// This property holds the Extension data object
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }

        /// <summary>
        /// This property holds the row id for the routing node
        /// </summary>
        [DataMember, Column("row_id")]
        public string RowId
        {
            get { return _rowId; }
            set { _rowId = value; }
        }

        /// <summary>
        /// This property holds the parent row id for the routing node
        /// </summary>
        [DataMember, Column("parent_row_id")]
        public string ParentId
        {
            get { return _parentId; }
            set { _parentId = value; }
        }

        /// <summary>
        /// This property holds the node object id for the routing node
        /// </summary>
        [DataMember, Column("node_object_id")]
        public string NodeObjectId
        {
            get { return _nodeObjectId; }
            set { _nodeObjectId = value; }
        }

        /// <summary>
        /// This property holds the node type for the routing node
        /// </summary>
        [DataMember, Column("node_type")]
        public RoutingNodeTypes NodeType
        {
            get { return _nodeType; }
            set { _nodeType = value; }
        }

        /// <summary>
        /// This property holds the node name for the routing node
        /// </summary>
        [DataMember, Column("name")]
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        /// <summary>
        /// This property holds the message category id for the routing node
        /// </summary>
        [DataMember, Column("msg_category_id")]
        public MessageCategoryType MessageCategory
        {
            get { return _messageCategoryId; }
            set { _messageCategoryId = value; }
        }

        /// <summary>
        /// This property holds the instruction text holds the instruction text for the routing node
        /// </summary>
        [DataMember, Column("instruction_text")]
        public byte[] InstructionText
        {
            get { return _instructionText; }
            set { _instructionText = value; }
        }

        /// <summary>
        /// This property holds the value to determine if the node is realtime or not
        /// </summary>
        [DataMember, Column("realtime_ind")]
        public char AppointmentRequestType
        {
            get { return _isRealtime; }
            set { _isRealtime = value; }
        }

        /// <summary>
        /// This property holds the appointment request type for the routing node
        /// </summary>
        [DataMember]
        public RoutingAppointmentRequestType IsRealtime
        {
            get { return _appointmentRequestType; }
            set { _appointmentRequestType = value; }
        }

        /// <summary>
        /// This property holds the description of the routing node
        /// </summary>
        [DataMember, Column("description")]
        public string Description
        {
            get { return _description; }
            set { _description = value; }
        }

        /// <summary>
        /// This property holds the NumberOfUse for the routing node
        /// </summary>
        [DataMember]
        public int UsedBy
        {
            get { return _numberOfUse; }
            set { _numberOfUse = value; }
        }

        /// <summary>
        /// This property holds the practice id
        /// </summary>
        [DataMember, Column("nx_practice_id")]
        public string PracticeId
        {
            get { return _practiceId; }
            set { _practiceId = value; }
        }

        /// <summary>
        /// This property holds the value to check No reply
        /// </summary>
        [DataMember]
        public bool NoReply
        {
            get { return _noReply; }
            set { _noReply = value; }
        }

        /// <summary>
        /// This property holds the available enrolll routing rule.
        /// </summary>
        [DataMember, Column("available_enroll")]
        public string RegularRule { get; set; }

        /// <summary>
        /// This property holds the available self enrollment rule.
        /// </summary>
        [DataMember, Column("available_self")]
        public string SelfEnrollRule { get; set; }

        /// <summary>
        /// This property holds the LocationDetail as an object
        /// </summary>
        [DataMember]
        public Location LocationDetail { get; set; }
    }
}
