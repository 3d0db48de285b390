/*
 * Holds one row of the erx_interchange_info table, keyed by CLEARINGHOUSE_ID. The row carries
 * sender and receiver ids with their qualifiers, acknowledgement, security and authorization
 * values, a receiver reference, and three separator strings. ERXInterchange gets its values from
 * LoadDefaults, from a copy of another instance, or from reader columns matched by name in
 * SetValue, and every property setter marks it dirty. For saving it supplies an exists query, an
 * insert and an update, each paired with a parameter list whose names must match that statement's
 * placeholders. ERXInterchangeDictionary and ERXInterchangeCollection load every row of the same
 * table into their base containers.
 */
using System;
using System.Data;
using System.Xml.Serialization;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.NextMD;
using GalraNo.NextMD.Data;

namespace GalraNo.LanteTo
{
	[Serializable]
	public class ERXInterchange : GalraNo.GaldaRel.NGWebObject
	{
		#region Fields
		/// <summary>
		/// Backing fields for the properties below. The setters, LoadDefaults and SetValue write
		/// them without any checks, and they go into the SQL parameters unchanged.
		/// </summary>
		private string m_SenderId;
		private string m_SenderIdQualifier;
		private string m_ReceiverId;
		private string m_ReceiverIdQualifier;
		private string m_AcknowledgementRequest;
		private string m_SecurityInfo;
		private string m_SecurityInfoQualifier;
		private string m_AuthorizationInfo;
		private string m_AuthorizationInfoQualifier;
		private string m_ReceiverReferenceDesc;
		private string m_SeqmentSeperator;
		private string m_DataElementedSeperator;
		private string m_ComponentSeperator;
		#endregion
		#region Constructors   
		/// <summary>
		/// Starts from the fixed values in LoadDefaults and is then marked dirty, the same way a
		/// property change marks it.
		/// </summary>
		public ERXInterchange() : base()
		{

			LoadDefaults();
			IsDirty = true;
		}
	 
		/// <summary>
		/// Creates a new object based off the data in an existing one
		/// </summary>
		/// <param name="src">The object to copy</param>
		public ERXInterchange( ERXInterchange src ) : base(src)
		{    
			// Copies each field one by one. IsDirty is not set here, so the copy keeps whatever
			// dirty state the base copy constructor gives it.
			m_SenderId = src.m_SenderId;
			m_SenderIdQualifier = src.m_SenderIdQualifier;
			m_ReceiverId = src.m_ReceiverId;
			m_ReceiverIdQualifier = src.m_ReceiverIdQualifier;
			m_AcknowledgementRequest = src.m_AcknowledgementRequest;
			m_SecurityInfo = src.m_SecurityInfo;
			m_SecurityInfoQualifier = src.m_SecurityInfoQualifier;
			m_AuthorizationInfo = src.m_AuthorizationInfo;
			m_AuthorizationInfoQualifier = src.m_AuthorizationInfoQualifier;
			m_ReceiverReferenceDesc = src.m_ReceiverReferenceDesc;
			m_SeqmentSeperator = src.m_SeqmentSeperator;      
			m_DataElementedSeperator = src.m_DataElementedSeperator;
			m_ComponentSeperator = src.m_ComponentSeperator;
		}

		/// <summary>
		/// Creates a new object based off an IDataReader.  The reader must
		/// be open and will NOT be closed by this constructor.  The calling method must also
		/// dispose the reader when done.
		/// </summary>
		/// <param name="r">The reader to pull data from</param>
		public ERXInterchange( IDataReader r ) : base(r){}
		#endregion
		
		#region Helper functions
		/// <summary>
		/// Overwrites Id, Name and every field with fixed values, so calling it on a loaded object
		/// discards what was read. Id "5" is the key that the exists and update queries use, so all
		/// defaulted objects point at the same row.
		/// </summary>
		public void LoadDefaults()
		{
			this.Id = "5";
			this.Name = "LanteTo";
			m_SenderIdQualifier = "ZZ";
			m_SenderId = "SENDER_ID_PLACEHOLDER";
			m_ReceiverIdQualifier = "ZZ";
			m_ReceiverId = "LANTETO";
			m_AcknowledgementRequest = "1";
			m_SecurityInfoQualifier = "01";
			m_SecurityInfo = "SECURITY_INFO_PLACEHOLDER";
			m_AuthorizationInfoQualifier = "00";
			// Authorization info defaults to an empty string rather than null, so the insert gets
			// a value for that parameter.
			m_AuthorizationInfo = String.Empty;
			m_ReceiverReferenceDesc = "GALRANO";
			// Each separator is one character long; the first two are written as hex escapes
			// because they are not printable.
			m_SeqmentSeperator = "\x1E";
			m_DataElementedSeperator = "\x1D";
			m_ComponentSeperator = ">";
		}
		#endregion

		#region NGWebObject Members
		/// <summary>
		/// Fills this object with data from a reader.  The index is the integer index of
		/// the field to pull data from, and the reader is the reader.  It MUST be open, and will
		/// NOT be closed by this function.  The reader must also be disposed be the calling method.
		/// </summary>
		/// <param name="index">The index of the field to pull data from</param>
		/// <param name="r">The reader to pull it from</param>
		/// <returns>true if the data was recognized, written, and valid; false otherwise</returns>
		protected override bool SetValue( int index, ref IDataReader r )
		{
			// c stays true for every recognized column. Only unknown columns take their result
			// from the base SetValue.
			bool c = true;
			// The column name is upper-cased before matching, so a reader column named sender_id
			// still lands in the SENDER_ID case.
			switch( r.GetName( index ).ToUpper() )
			{
				case "CLEARINGHOUSE_ID":
					// Id and Name are base-class properties; they take the CLEARINGHOUSE_ID and
					// CLEARINGHOUSE_NAME columns as strings.
					this.Id = this.ExtractField( r, index ).ToString();
					break;
				case "CLEARINGHOUSE_NAME":
					this.Name = this.ExtractField( r, index ).ToString();
					break;
				case "SENDER_ID_QUALIFIER":
					this.m_SenderIdQualifier = this.ExtractField( r, index ).ToString();
					break;
				case "SENDER_ID":
					this.m_SenderId = this.ExtractField( r, index ).ToString();
					break;
				case "RECEIVER_ID_QUALIFIER":
					this.m_ReceiverIdQualifier = this.ExtractField( r, index ).ToString();
					break;
				case "RECEIVER_ID":
					this.m_ReceiverId = this.ExtractField( r, index ).ToString();
					break;
				// The column label is spelled ACKNOWLEDGMENT, unlike the field name. It must match
				// the table column and the insert and update statements.
				case "ACKNOWLEDGMENT_REQUESTED":
					this.m_AcknowledgementRequest = this.ExtractField( r, index ).ToString();
					break;
				case "SECURITY_INFO_QUALIFIER":
					this.m_SecurityInfoQualifier = this.ExtractField( r, index ).ToString();
					break;
				case "SECURITY_INFO":
					this.m_SecurityInfo = this.ExtractField( r, index ).ToString();
					break;
				case "AUTHORIZATION_INFO_QUALIFIER":
					this.m_AuthorizationInfoQualifier = this.ExtractField( r, index ).ToString();
					break;	
				case "AUTHORIZATION_INFO":
					this.m_AuthorizationInfo = this.ExtractField( r, index ).ToString();
					break;
				case "RECEIVER_REFERENCE_DESC":
					this.m_ReceiverReferenceDesc = this.ExtractField( r, index ).ToString();
					break;
				case "SEGMENT_SEPARATOR":
					this.m_SeqmentSeperator = this.ExtractField( r, index ).ToString();
					break;
				case "DATA_ELEMENT_SEPARATOR":
					this.m_DataElementedSeperator = this.ExtractField( r, index ).ToString();
					break;
				case "COMPONENT_SEPARATOR":
					this.m_ComponentSeperator = this.ExtractField( r, index ).ToString();
					break;
				default:
					// Columns not listed above are handed to the base class, which decides whether
					// they are recognized.
					c = base.SetValue( index, ref r );
					break;
			}
			// Returns true for every recognized column, or the base result for any other column.
			return c;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Each setter stores the value unchecked and sets IsDirty, even when the new value equals
		/// the old one.
		/// </summary>
		public string SenderId
		{
			get { return m_SenderId; }
			set 
			{ 
				m_SenderId = value;
				IsDirty = true;
			}
		}


		public string SenderIdQualifier
		{
			get { return m_SenderIdQualifier; }
			set 
			{ 
				m_SenderIdQualifier = value;
				IsDirty = true;
			}
		}


		public string ReceiverId
		{
			get { return m_ReceiverId; }
			set 
			{ 
				m_ReceiverId = value;
				IsDirty = true;
			}
		}


		public string ReceiverIdQualifier
		{
			get { return m_ReceiverIdQualifier; }
			set 
			{ 
				m_ReceiverIdQualifier = value;
				IsDirty = true;
			}
		}

		public string AcknowledgementRequest
		{
			get { return m_AcknowledgementRequest; }
			set 
			{ 
				m_AcknowledgementRequest = value;
				IsDirty = true;
			}
		}

		public string SecurityInfo
		{
			get { return m_SecurityInfo; }
			set 
			{ 
				m_SecurityInfo = value;
				IsDirty = true;
			}
		}


		public string SecurityInfoQualifier
		{
			get { return m_SecurityInfoQualifier; }
			set 
			{ 
				m_SecurityInfoQualifier = value;
				IsDirty = true;
			}
		}


		public string AuthorizationInfo
		{
			get { return m_AuthorizationInfo; }
			set 
			{ 
				m_AuthorizationInfo = value;
				IsDirty = true;
			}
		}


		public string AuthorizationInfoQualifier
		{
			get { return m_AuthorizationInfoQualifier; }
			set 
			{ 
				m_AuthorizationInfoQualifier = value;
				IsDirty = true;
			}
		}


		public string ReceiverReferenceDesc
		{
			get { return m_ReceiverReferenceDesc; }
			set 
			{ 
				m_ReceiverReferenceDesc = value;
				IsDirty = true;
			}
		}

		/// <summary>
		/// This property has an m_ prefix but reads and writes the m_SeqmentSeperator field. The
		/// insert and update parameter lists read the segment separator through it.
		/// </summary>
		public string m_SegmentSeperator
		{
			get { return m_SeqmentSeperator; }
			set 
			{ 
				m_SeqmentSeperator = value;
				IsDirty = true;
			}
		}
		
		public string DataElementedSeperator
		{
			get { return m_DataElementedSeperator; }
			set 
			{ 
				m_DataElementedSeperator = value;
				IsDirty = true;
			}
		}

		
		public string ComponentSeperator
		{
			get { return m_ComponentSeperator; }
			set 
			{ 
				m_ComponentSeperator = value;
				IsDirty = true;
			}
		}
		#endregion

		#region NGWebObject Members
		protected override string SQLExistsStatement( ClientDatabaseConnection cdb )
		{
			return "SELECT count(*) AS CNT FROM erx_interchange_info WHERE CLEARINGHOUSE_ID = @Id";
		}

		protected override string SQLInsertStatement( ClientDatabaseConnection cdb )
		{
			// Lists fifteen columns and fifteen placeholders in the same order. The placeholder
			// names mix styles, such as @SENDERIDQUALIFIER and @SENDER_ID, and each must be
			// spelled exactly as in SQLInsertValues.
			return "INSERT INTO erx_interchange_info \r\n" +
				"(CLEARINGHOUSE_ID, CLEARINGHOUSE_NAME, SENDER_ID_QUALIFIER, \r\n" +
				"SENDER_ID, RECEIVER_ID_QUALIFIER, RECEIVER_ID, \r\n" +
				"ACKNOWLEDGMENT_REQUESTED, SECURITY_INFO_QUALIFIER, SECURITY_INFO, \r\n" +
				"AUTHORIZATION_INFO_QUALIFIER, AUTHORIZATION_INFO, RECEIVER_REFERENCE_DESC, \r\n" +
				"SEGMENT_SEPARATOR, DATA_ELEMENT_SEPARATOR, COMPONENT_SEPARATOR) \r\n" +
				"    VALUES (@Id, @Name, @SENDERIDQUALIFIER,\r\n" +
				"@SENDER_ID, @RECEIVERIDQUALIFIER, @RECEIVER_ID, \r\n" +
				"@ACKNOWLEDGMENT_REQUESTED, @SECURITYINFOQUALIFIER, @SECURITY_INFO, \r\n" +
				"@AUTHORIZATIONINFOQUALIFIER, @AUTHORIZATION_INFO, @RECEIVER_REFERENCE_DESC, \r\n" +
				"@SEGMENT_SEPARATOR, @DATA_ELEMENT_SEPARATOR, @COMPONENT_SEPARATOR)";
		}

		/// <summary>
		/// Sets every column except CLEARINGHOUSE_ID, which stays the key in the WHERE clause, so
		/// an update cannot change a row's Id.
		/// </summary>
		protected override string SQLUpdateStatement( ClientDatabaseConnection cdb )
		{
			// No Where GalraNoUserCode in Updates because Last one in should win
			return "UPDATE erx_interchange_info SET \r\n" +
				"CLEARINGHOUSE_NAME = @Name, SENDER_ID_QUALIFIER = @SENDERIDQUALIFIER, SENDER_ID = @SENDER_ID, \r\n" +
				"RECEIVER_ID_QUALIFIER = @RECEIVERIDQUALIFIER, RECEIVER_ID = @RECEIVER_ID, ACKNOWLEDGMENT_REQUESTED  = @ACKNOWLEDGMENT_REQUESTED, \r\n" +
				"SECURITY_INFO_QUALIFIER = @SECURITYINFOQUALIFIER, SECURITY_INFO = @SECURITY_INFO, AUTHORIZATION_INFO_QUALIFIER = @AUTHORIZATIONINFOQUALIFIER, \r\n" +
				"AUTHORIZATION_INFO = @AUTHORIZATION_INFO, RECEIVER_REFERENCE_DESC = @RECEIVER_REFERENCE_DESC,  SEGMENT_SEPARATOR = @SEGMENT_SEPARATOR, DATA_ELEMENT_SEPARATOR = @DATA_ELEMENT_SEPARATOR, \r\n" +
				"COMPONENT_SEPARATOR = @COMPONENT_SEPARATOR \r\n" +
				"where CLEARINGHOUSE_ID = @Id";
		}

		protected override SmartParam[] SQLExistsValues( ClientDatabaseConnection cdb )
		{
			List<SmartParam> a = new List<SmartParam>();
			// The only parameter here is @Id, which matches the one placeholder in the exists
			// statement.
			a.Add( new SmartParam( "@Id", this.Id ) );
			return a.ToArray();
		}

		/// <summary>
		/// Builds one parameter for each insert placeholder, using the current field values.
		/// currentUser is not read.
		/// </summary>
		protected override SmartParam[] SQLInsertValues( ClientDatabaseConnection cdb, NGWebObject currentUser )
		{
			List<SmartParam> a = new List<SmartParam>();

			a.Add( new SmartParam( "@Id", this.Id ) );
			a.Add( new SmartParam( "@Name", this.Name ) );
			a.Add( new SmartParam( "@SENDERIDQUALIFIER", m_SenderIdQualifier ) );
			a.Add( new SmartParam( "@SENDER_ID", m_SenderId ) );
			a.Add( new SmartParam( "@RECEIVERIDQUALIFIER", m_ReceiverIdQualifier ) );
			a.Add( new SmartParam( "@RECEIVER_ID", m_ReceiverId ) );
			a.Add( new SmartParam( "@ACKNOWLEDGMENT_REQUESTED", m_AcknowledgementRequest ) );
			a.Add( new SmartParam( "@SECURITYINFOQUALIFIER", m_SecurityInfoQualifier ) );
			a.Add( new SmartParam( "@SECURITY_INFO", m_SecurityInfo ) );
			a.Add( new SmartParam( "@AUTHORIZATIONINFOQUALIFIER", m_AuthorizationInfoQualifier ) );
			a.Add( new SmartParam( "@AUTHORIZATION_INFO", m_AuthorizationInfo ) );
			a.Add( new SmartParam( "@RECEIVER_REFERENCE_DESC", m_ReceiverReferenceDesc ) );
			// Reads the segment separator through the m_SegmentSeperator property, which returns
			// the m_SeqmentSeperator field.
			a.Add( new SmartParam( "@SEGMENT_SEPARATOR", m_SegmentSeperator ) );
			a.Add( new SmartParam( "@DATA_ELEMENT_SEPARATOR", m_DataElementedSeperator ) );
			a.Add( new SmartParam( "@COMPONENT_SEPARATOR", m_ComponentSeperator ) );
			return a.ToArray();
		}

		protected override SmartParam[] SQLUpdateValues( ClientDatabaseConnection cdb, NGWebObject currentUser )
		{
			List<SmartParam> a = new List<SmartParam>();
			a.Add( new SmartParam( "@Id", this.Id ) );
			a.Add( new SmartParam( "@Name", this.Name ) );
			a.Add( new SmartParam( "@SENDERIDQUALIFIER", m_SenderIdQualifier ) );
			a.Add( new SmartParam( "@SENDER_ID", m_SenderId ) );
			a.Add( new SmartParam( "@RECEIVERIDQUALIFIER", m_ReceiverIdQualifier ) );
			a.Add( new SmartParam( "@RECEIVER_ID", m_ReceiverId ) );
			a.Add( new SmartParam( "@ACKNOWLEDGMENT_REQUESTED", m_AcknowledgementRequest ) );
			a.Add( new SmartParam( "@SECURITYINFOQUALIFIER", m_SecurityInfoQualifier ) );
			a.Add( new SmartParam( "@SECURITY_INFO", m_SecurityInfo ) );
			a.Add( new SmartParam( "@AUTHORIZATIONINFOQUALIFIER", m_AuthorizationInfoQualifier ) );
			a.Add( new SmartParam( "@AUTHORIZATION_INFO", m_AuthorizationInfo ) );
			a.Add( new SmartParam( "@RECEIVER_REFERENCE_DESC", m_ReceiverReferenceDesc ) );
			a.Add( new SmartParam( "@SEGMENT_SEPARATOR", m_SegmentSeperator ) );
			a.Add( new SmartParam( "@DATA_ELEMENT_SEPARATOR", m_DataElementedSeperator ) );
			a.Add( new SmartParam( "@COMPONENT_SEPARATOR", m_ComponentSeperator ) );
			return a.ToArray();
		}

		#endregion
	}

	/// <summary>
	/// The connection constructor passes SQL_GET_ALL to the base class. That query has no WHERE
	/// clause, so every row of the table is loaded. The other two constructors build an empty
	/// dictionary or one based on a source dictionary.
	/// </summary>
	[Serializable]
	public class ERXInterchangeDictionary : GalraNo.GaldaRel.NGWebDictionary<ERXInterchange>
	{
		#region SQLs
		private const string SQL_GET_ALL = "SELECT * FROM erx_interchange_info";
		#endregion

		#region Constructors
		public ERXInterchangeDictionary() : base(){}
		public ERXInterchangeDictionary( ERXInterchangeDictionary src ) : base( src ){}
		public ERXInterchangeDictionary( ClientDatabaseConnection cdb ) : base( cdb, SQL_GET_ALL ){}
		#endregion
	}
	/// <summary>
	/// Uses the same table and unfiltered query as the dictionary, but holds the rows in the
	/// list-based NGWebArrayList container.
	/// </summary>
	[Serializable]
	public class ERXInterchangeCollection : GalraNo.GaldaRel.NGWebArrayList<ERXInterchange>
	{
		#region SQLs
		private const string SQL_GET_ALL = "SELECT * FROM erx_interchange_info";
		#endregion

		#region Constructors
		public ERXInterchangeCollection() : base(){}
		public ERXInterchangeCollection( ERXInterchangeCollection src ) : base( src ){}
		public ERXInterchangeCollection( ClientDatabaseConnection cdb ) : base( cdb, SQL_GET_ALL ){}
		#endregion
	}
}
