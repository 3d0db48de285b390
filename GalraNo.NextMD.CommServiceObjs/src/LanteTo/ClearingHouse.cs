/*
 * Holds the connection and interchange settings of one clearing house row read from a data reader.
 * The reader constructor hands the row to the base class, and the SetValue override assigns each
 * column it recognises to a private field, turning a "." separator into a control character. Once
 * the base constructor returns, the constructor decrypts the five credential fields in place.
 * After that the object is read-only: the properties return the fields, and ToString prints them
 * with the credentials masked. The default constructor leaves every field as an empty string.
 */
using System;
using System.Data;
using System.Text;

namespace GalraNo.LanteTo
{
    /// <summary>
    /// ClearingHouse
    /// Represents a EDI Clearing house
    ///</summary>
    [Serializable]
    public class ClearingHouse : GaldaRel.NGWebObject
    {
        /// <summary>
        /// The clearing houses by their row id (RXH_CLEARINGHOUSES). No source gives the ids; they are
        /// the ids the rows are loaded under here.
        /// </summary>
        public enum enumClearingHouse
        {
            SureScripts4010 = 1,
            SureScripts5010 = 2
        }

        /// <summary>
        /// Every field starts as an empty string and is changed only by SetValue or the decryption
        /// step. A column missing from the reader leaves its property returning "" rather than
        /// null, which also keeps the .ToString() calls in ToString from failing.
        /// </summary>
        private string m_Description = string.Empty;
        /// <summary>
        /// The two user ids, the two passwords and m_SecurityInfo hold the stored column text while
        /// the row is read, and the decrypted text once the reader constructor has finished.
        /// </summary>
        private string m_TestUserID = string.Empty;
        private string m_TestPassword = string.Empty;
        private string m_TestURL = string.Empty;
        private string m_ProdUserID = string.Empty;
        private string m_ProdPassword = string.Empty;
        private string m_ProdURL = string.Empty;
        private string m_RemoteHostIP = string.Empty;
        private string m_RemoteHostPort = string.Empty;
        private string m_ComPort = string.Empty;
        private string m_PhoneNumber = string.Empty;
        private string m_RequestPath = string.Empty;
        private string m_ResponsePath = string.Empty;
        private string m_InterchangeSenderIDQualifier = string.Empty;
        private string m_InterchangeSenderID = string.Empty;
        private string m_InterchangeReceiverIDQualifier = string.Empty;
        private string m_InterchangeReceiverID = string.Empty;
        private string m_AcknowledgmentRequested = string.Empty;
        private string m_ResponseTypeID = string.Empty;
        private string m_SecurityInfoQualifier = string.Empty;
        private string m_SecurityInfo = string.Empty;
        private string m_AuthorizationInfoQualifier = string.Empty;
        private string m_AuthorizationInformation = string.Empty;
        private string m_ReceiverReferenceDescription = string.Empty;
        /// <summary>
        /// The segment and data element separator fields can hold a control character instead of
        /// the column text; see SetValue.
        /// </summary>
        private string m_SegmentSeperator = string.Empty;
        private string m_DataElementSeperator = string.Empty;
        private string m_ComponentSeperator = string.Empty;
        private string m_ProdInterchangeID = string.Empty;
        private string m_TestInterchangeID = string.Empty;
        private string m_LastErrorMessage = string.Empty;


        /// <summary>
        /// Default Constructor
        /// </summary>
        public ClearingHouse() : base()
        {
        }

        /// <summary>
        /// Constructor using a supplied IDataReader
        /// </summary>
        /// <param name="r">IDataReader representing ClearingHouse</param>
        public ClearingHouse(IDataReader r) : base(r)
        {
            // The body runs only after base(r) has returned, so the credential fields already hold
            // the row's stored values. Each one is replaced by its decrypted form, all through one
            // cipher instance. Only these five fields are decrypted; every other field keeps the
            // column text as it was read.
            GalraNo.Core.Cryptography.NGBlowFish bf = new GalraNo.Core.Cryptography.NGBlowFish();
            m_TestUserID = bf.DecryptString(m_TestUserID);
            m_TestPassword = bf.DecryptString(m_TestPassword);
            m_SecurityInfo = bf.DecryptString(m_SecurityInfo);
            m_ProdUserID = bf.DecryptString(m_ProdUserID);
            m_ProdPassword = bf.DecryptString(m_ProdPassword);
        }

        /// <summary>
        /// Provides the ProcessField method a way to process a class member that is mapped to the database.
        /// </summary>
        /// <param name="index">column number in the IDataReader</param>
        /// <param name="r">IDataReader representing this ClearingHouse</param>
        /// <returns>True if succeed or False if not</returns>
        protected override bool SetValue(int index, ref IDataReader r)
        {
            // Starts true, so every column named in a case reports success; only columns that fall
            // to default take their result from the base class.
            bool functionReturnValue = true;
            // Columns are matched on the trimmed, lower-cased column name. For example, a column
            // reported as " Prod_URL" still lands in m_ProdURL.
            switch (r.GetName(index).Trim().ToLower())
            {
                // Id and Name belong to the base class but are assigned here from the column text,
                // the same way as the other fields.
                case ("id"):
                    this.Id = this.ExtractField(r, index).ToString();
                    break;
                case ("name"):
                    this.Name = this.ExtractField(r, index).ToString();
                    break;
                case ("description"):
                    this.m_Description = this.ExtractField(r, index).ToString();
                    break;
                // Credential columns are stored exactly as read; the reader constructor decrypts
                // them after the columns are mapped.
                case ("test_user_id"):
                    this.m_TestUserID = this.ExtractField(r, index).ToString();
                    break;
                case ("test_password"):
                    this.m_TestPassword = this.ExtractField(r, index).ToString();
                    break;
                case ("test_url"):
                    this.m_TestURL = this.ExtractField(r, index).ToString();
                    break;
                case ("prod_user_id"):
                    this.m_ProdUserID = this.ExtractField(r, index).ToString();
                    break;
                case ("prod_password"):
                    this.m_ProdPassword = this.ExtractField(r, index).ToString();
                    break;
                case ("prod_url"):
                    this.m_ProdURL = this.ExtractField(r, index).ToString();
                    break;
                case ("remote_host_ip"):
                    this.m_RemoteHostIP = this.ExtractField(r, index).ToString();
                    break;
                case ("remote_host_port"):
                    this.m_RemoteHostPort = this.ExtractField(r, index).ToString();
                    break;
                case ("com_port"):
                    this.m_ComPort = this.ExtractField(r, index).ToString();
                    break;
                case ("phone_number"):
                    this.m_PhoneNumber = this.ExtractField(r, index).ToString();
                    break;
                case ("request_path"):
                    this.m_RequestPath = this.ExtractField(r, index).ToString();
                    break;
                case ("response_path"):
                    this.m_ResponsePath = this.ExtractField(r, index).ToString();
                    break;
                // Two qualifier column names are shortened to inter_, while the matching id
                // columns use the full interchange_ prefix. The case labels must match the table's
                // column names exactly or the value falls to the base class.
                case ("inter_sender_id_qualifier"):
                    this.m_InterchangeSenderIDQualifier = this.ExtractField(r, index).ToString();
                    break;
                case ("interchange_sender_id"):
                    this.m_InterchangeSenderID = this.ExtractField(r, index).ToString();
                    break;
                case ("inter_receiver_id_qualifier"):
                    this.m_InterchangeReceiverIDQualifier = this.ExtractField(r, index).ToString();
                    break;
                case ("interchange_receiver_id"):
                    this.m_InterchangeReceiverID = this.ExtractField(r, index).ToString();
                    break;
                case ("acknowledgment_requested"):
                    this.m_AcknowledgmentRequested = this.ExtractField(r, index).ToString();
                    break;
                case ("response_type_id"):
                    this.m_ResponseTypeID = this.ExtractField(r, index).ToString();
                    break;
                case ("security_info_qualifier"):
                    this.m_SecurityInfoQualifier = this.ExtractField(r, index).ToString();
                    break;
                case ("security_info"):
                    this.m_SecurityInfo = this.ExtractField(r, index).ToString();
                    break;
                case ("authorization_info_qualifier"):
                    this.m_AuthorizationInfoQualifier = this.ExtractField(r, index).ToString();
                    break;
                case ("authorization_information"):
                    this.m_AuthorizationInformation = this.ExtractField(r, index).ToString();
                    break;
                case ("receiver_reference_description"):
                    this.m_ReceiverReferenceDescription = this.ExtractField(r, index).ToString();
                    break;
                // A stored "." is replaced by the control character \x1E, and any other value is
                // kept as read. For example, column value "." gives SegmentSeperator "\x1E", while
                // "~" stays "~".
                case ("segment_separator"):
                    this.m_SegmentSeperator = this.ExtractField(r, index).ToString();
                    if ((m_SegmentSeperator.Equals(".")))
                    {
                        // Special Case
                        this.m_SegmentSeperator = "\x1E";
                    }
                    break;
                // Same substitution as the segment separator, but a "." here becomes \x1D. The
                // component separator below has no such substitution.
                case ("data_element_separator"):
                    this.m_DataElementSeperator = this.ExtractField(r, index).ToString();
                    if ((m_DataElementSeperator.Equals(".")))
                    {
                        // Special Case
                        this.m_DataElementSeperator = "\x1D";
                    }
                    break;
                case ("component_separator"):
                    this.m_ComponentSeperator = this.ExtractField(r, index).ToString();
                    break;
                case ("prod_interchange_id"):
                    this.m_ProdInterchangeID = this.ExtractField(r, index).ToString();
                    break;
                case ("test_interchange_id"):
                    this.m_TestInterchangeID = this.ExtractField(r, index).ToString();
                    break;

                // Any column not named above goes to the base class, and the base class's return
                // value becomes this method's result.
                default:
                    functionReturnValue = base.SetValue(index, ref r);
                    break;
            }
            return functionReturnValue;
        }

        public override string ToString()
        {
            // Lists every field as name=value on its own line, then appends the base class output.
            // The credential fields are shown masked rather than with their stored values.
            StringBuilder sb = new StringBuilder("Clearing House Information\r\n----------------------------------\r\n");
            sb.AppendFormat("{0}={1}\r\n", "m_Description", this.m_Description.ToString());
            // The mask is a fixed string, so the output does not reveal whether a credential is
            // empty or how long it is.
            sb.AppendFormat("{0}={1}\r\n", "m_TestUserID", "********");
            sb.AppendFormat("{0}={1}\r\n", "m_TestPassword", "********");
            sb.AppendFormat("{0}={1}\r\n", "m_TestURL", this.m_TestURL.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_ProdUserID", "********");
            sb.AppendFormat("{0}={1}\r\n", "m_ProdPassword", "********");
            sb.AppendFormat("{0}={1}\r\n", "m_ProdURL", this.m_ProdURL.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_RemoteHostIP", this.m_RemoteHostIP.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_RemoteHostPort", this.m_RemoteHostPort.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_ComPort", this.m_ComPort.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_PhoneNumber", this.m_PhoneNumber.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_RequestPath", this.m_RequestPath.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_ResponsePath", this.m_ResponsePath.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_InterchangeSenderIDQualifier", this.m_InterchangeSenderIDQualifier.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_InterchangeSenderID", this.m_InterchangeSenderID.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_InterchangeReceiverIDQualifier", this.m_InterchangeReceiverIDQualifier.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_InterchangeReceiverID", this.m_InterchangeReceiverID.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_AcknowledgmentRequested", this.m_AcknowledgmentRequested.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_ResponseTypeID", this.m_ResponseTypeID.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_SecurityInfoQualifier", this.m_SecurityInfoQualifier.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_SecurityInfo", "********");
            sb.AppendFormat("{0}={1}\r\n", "m_AuthorizationInfoQualifier", this.m_AuthorizationInfoQualifier.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_AuthorizationInformation", this.m_AuthorizationInformation.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_ReceiverReferenceDescription", this.m_ReceiverReferenceDescription.ToString());
            // Separators are printed raw, so a substituted control character appears as that
            // character rather than as ".".
            sb.AppendFormat("{0}={1}\r\n", "m_SegmentSeperator", this.m_SegmentSeperator.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_DataElementSeperator", this.m_DataElementSeperator.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_ComponentSeperator", this.m_ComponentSeperator.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_LastErrorMessage", this.m_LastErrorMessage.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_ProdInterchangeID", this.m_ProdInterchangeID.ToString());
            sb.AppendFormat("{0}={1}\r\n", "m_TestInterchangeID", this.m_TestInterchangeID.ToString());
            // The base class text comes last. Id and Name, which SetValue assigns, are not listed
            // in the lines above.
            sb.Append(base.ToString());
            return sb.ToString();
        }

        /// <summary>
        /// There are no setters, so these values can change only through SetValue and the
        /// decryption step while the object is being built.
        /// </summary>
        public string Description { get { return this.m_Description; } }
        /// <summary>
        /// TestUserID, TestPassword, ProdUserID, ProdPassword and SecurityInfo return decrypted
        /// text for an object built from a reader.
        /// </summary>
        public string TestUserID { get { return this.m_TestUserID; } }
        public string TestPassword { get { return this.m_TestPassword; } }
        public string TestURL { get { return this.m_TestURL; } }
        public string ProdUserID { get { return this.m_ProdUserID; } }
        public string ProdPassword { get { return this.m_ProdPassword; } }
        public string ProdURL { get { return this.m_ProdURL; } }
        public string RemoteHostIP { get { return this.m_RemoteHostIP; } }
        public string RemoteHostPort { get { return this.m_RemoteHostPort; } }
        public string ComPort { get { return this.m_ComPort; } }
        public string PhoneNumber { get { return this.m_PhoneNumber; } }
        public string RequestPath { get { return this.m_RequestPath; } }
        public string ResponsePath { get { return this.m_ResponsePath; } }
        public string InterchangeSenderIDQualifier { get { return this.m_InterchangeSenderIDQualifier; } }
        public string InterchangeSenderID { get { return this.m_InterchangeSenderID; } }
        public string InterchangeReceiverIDQualifier { get { return this.m_InterchangeReceiverIDQualifier; } }
        public string InterchangeReceiverID { get { return this.m_InterchangeReceiverID; } }
        public string AcknowledgmentRequested { get { return this.m_AcknowledgmentRequested; } }
        public string ResponseTypeID { get { return this.m_ResponseTypeID; } }
        public string SecurityInfoQualifier { get { return this.m_SecurityInfoQualifier; } }
        public string SecurityInfo { get { return this.m_SecurityInfo; } }
        public string AuthorizationInfoQualifier { get { return this.m_AuthorizationInfoQualifier; } }
        public string AuthorizationInformation { get { return this.m_AuthorizationInformation; } }
        public string ReceiverReferenceDescription { get { return this.m_ReceiverReferenceDescription; } }
        /// <summary>
        /// SegmentSeperator and DataElementSeperator may return a control character rather than the
        /// stored column text.
        /// </summary>
        public string SegmentSeperator { get { return this.m_SegmentSeperator; } }
        public string DataElementSeperator { get { return this.m_DataElementSeperator; } }
        public string ComponentSeperator { get { return this.m_ComponentSeperator; } }
        public string TestInterchangeID { get { return this.m_TestInterchangeID; } }
        public string ProdInterchangeID { get { return this.m_ProdInterchangeID; } }

    }
}
