using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using System.Collections.Generic;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Generated interface for Interchange Control Header
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class ISA : X12Item, iISA
	{
		private string authorizationInformationQualifier;
		private string authorizationInformation;
		private string securityInformationQualifier;
		private string securityInformation;
		private string interchangeIdQualifier;
		private string interchangeSenderId;
		/// <summary>
		/// The second qualifier pairs with the receiver ID, while interchangeIdQualifier pairs with
		/// the sender ID. Swapping them changes which ID each one qualifies.
		/// </summary>
		private string interchangeIdQualifier2;
		private string interchangeReceiverId;
		private string interchangeDate;
		private string interchangeTime;
		private string interchangeControlStandardsIdentifier;
		private string interchangeControlVersionNumber;
		private string interchangeControlNumber;
		private string acknowledgmentRequested;
		private string usageIndication;
		private string componentElementSeparator;
		
		/// <summary>
		/// Initialize data elements to string.empty
		/// </summary>
		public ISA()
		{
			// Every element starts as an empty string, so a freshly built header renders as an
			// empty INTERCHANGE_CONTROL_HEADER element. Nothing here pads values to fixed widths.
			authorizationInformationQualifier = string.Empty;
			authorizationInformation = string.Empty;
			securityInformationQualifier = string.Empty;
			securityInformation = string.Empty;
			interchangeIdQualifier = string.Empty;
			interchangeSenderId = string.Empty;
			interchangeIdQualifier2 = string.Empty;
			interchangeReceiverId = string.Empty;
			interchangeDate = string.Empty;
			interchangeTime = string.Empty;
			interchangeControlStandardsIdentifier = string.Empty;
			interchangeControlVersionNumber = string.Empty;
			interchangeControlNumber = string.Empty;
			acknowledgmentRequested = string.Empty;
			usageIndication = string.Empty;
			componentElementSeparator = string.Empty;
		}
		
		/// <summary>
		/// Qualifier to designate the type of information in the Authorization Information
		/// </summary>
		public string AuthorizationInformationQualifier
		{
			get { return authorizationInformationQualifier; }
			set { authorizationInformationQualifier = value; }
		}
		
		/// <summary>
		/// Information used for additional identification or authorization of the Interchange Sender
		/// </summary>
		public string AuthorizationInformation
		{
			get { return authorizationInformation; }
			set { authorizationInformation = value; }
		}
		
		/// <summary>
		/// Qualifier to designate the type of information in the Security Information
		/// </summary>
		public string SecurityInformationQualifier
		{
			get { return securityInformationQualifier; }
			set { securityInformationQualifier = value; }
		}
		
		/// <summary>
		/// This is used for identifying the security information about the interchange sender or the data in the interchange; the type of information is set by the Security Information Qualifier (I01)
		/// </summary>
		public string SecurityInformation
		{
			get { return securityInformation; }
			set { securityInformation = value; }
		}
		
		/// <summary>
		/// Qualifier to designate the system/method of code structure used to designate the sender ID element being qualified
		/// </summary>
		public string InterchangeIdQualifier
		{
			get { return interchangeIdQualifier; }
			set { interchangeIdQualifier = value; }
		}
		
		/// <summary>
		/// Identification code published by the sender for other parties to use as the receiver ID to route data to them; the sender always codes this value in the sender ID element
		/// </summary>
		public string InterchangeSenderId
		{
			get { return interchangeSenderId; }
			set { interchangeSenderId = value; }
		}
		
		/// <summary>
		/// Qualifier to designate the system/method of code structure used to designate the receiver ID element being qualified
		/// </summary>
		public string InterchangeIdQualifier2
		{
			get { return interchangeIdQualifier2; }
			set { interchangeIdQualifier2 = value; }
		}
		
		/// <summary>
		/// Identification code published by the receiver of the data; When sending, it is used by the sender as their sending ID, thus other parties sending to them will use this as a receiving ID to route data to them
		/// </summary>
		public string InterchangeReceiverId
		{
			get { return interchangeReceiverId; }
			set { interchangeReceiverId = value; }
		}
		
		/// <summary>
		/// Date of the interchange
		/// </summary>
		public string InterchangeDate
		{
			get { return interchangeDate; }
			set { interchangeDate = value; }
		}
		
		/// <summary>
		/// Time of the interchange
		/// </summary>
		public string InterchangeTime
		{
			get { return interchangeTime; }
			set { interchangeTime = value; }
		}
		
		/// <summary>
		/// Code to identify the agency responsible for the control standard used by the message that is enclosed by the interchange header and trailer
		/// </summary>
		public string InterchangeControlStandardsIdentifier
		{
			get { return interchangeControlStandardsIdentifier; }
			set { interchangeControlStandardsIdentifier = value; }
		}
		
		/// <summary>
		/// Code specifying the version number of the interchange control segments
		/// </summary>
		public string InterchangeControlVersionNumber
		{
			get { return interchangeControlVersionNumber; }
			set { interchangeControlVersionNumber = value; }
		}
		
		/// <summary>
		/// A control number assigned by the interchange sender
		/// </summary>
		public string InterchangeControlNumber
		{
			get { return interchangeControlNumber; }
			set { interchangeControlNumber = value; }
		}
		
		/// <summary>
		/// Code sent by the sender to request an interchange acknowledgment (TA1)
		/// </summary>
		public string AcknowledgmentRequested
		{
			get { return acknowledgmentRequested; }
			set { acknowledgmentRequested = value; }
		}
		
		/// <summary>
		/// Code to indicate whether data enclosed by this interchange envelope is test, production or information
		/// </summary>
		public string UsageIndication
		{
			get { return usageIndication; }
			set { usageIndication = value; }
		}
		
		/// <summary>
		/// Code to indicate the character to be used to separate component data elements
		/// </summary>
		public string ComponentElementSeparator
		{
			get { return componentElementSeparator; }
			set { componentElementSeparator = value; }
		}
		
		/// <summary>
		/// Property returns XML String of entire Item
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder strXML = new StringBuilder("<" + "INTERCHANGE_CONTROL_HEADER" + ">");
				// Elements are written in the fixed order below, and any empty element is dropped
				// entirely. As a result, the position of an element in the output does not
				// identify it; only its tag name does.
				if (!string.IsNullOrEmpty(authorizationInformationQualifier))
				{
					// The value is inserted as is, so any characters in it are not escaped by this
					// code.
					strXML.AppendFormat("<{0}>{1}</{0}>", "AUTHORIZATION_INFORMATION_QUALIFIER", authorizationInformationQualifier);
				}
				if (!string.IsNullOrEmpty(authorizationInformation))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "AUTHORIZATION_INFORMATION", authorizationInformation);
				}
				if (!string.IsNullOrEmpty(securityInformationQualifier))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "SECURITY_INFORMATION_QUALIFIER", securityInformationQualifier);
				}
				if (!string.IsNullOrEmpty(securityInformation))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "SECURITY_INFORMATION", securityInformation);
				}
				if (!string.IsNullOrEmpty(interchangeIdQualifier))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "INTERCHANGE_ID_QUALIFIER", interchangeIdQualifier);
				}
				if (!string.IsNullOrEmpty(interchangeSenderId))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "INTERCHANGE_SENDER_ID", interchangeSenderId);
				}
				if (!string.IsNullOrEmpty(interchangeIdQualifier2))
				{
					// The tag keeps the suffix 2 to keep it distinct from
					// INTERCHANGE_ID_QUALIFIER, since both elements share a name.
					strXML.AppendFormat("<{0}>{1}</{0}>", "INTERCHANGE_ID_QUALIFIER2", interchangeIdQualifier2);
				}
				if (!string.IsNullOrEmpty(interchangeReceiverId))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "INTERCHANGE_RECEIVER_ID", interchangeReceiverId);
				}
				if (!string.IsNullOrEmpty(interchangeDate))
				{
					// Date and time are stored and emitted as the caller's strings. This code
					// performs no format or length check.
					strXML.AppendFormat("<{0}>{1}</{0}>", "INTERCHANGE_DATE", interchangeDate);
				}
				if (!string.IsNullOrEmpty(interchangeTime))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "INTERCHANGE_TIME", interchangeTime);
				}
				if (!string.IsNullOrEmpty(interchangeControlStandardsIdentifier))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "INTERCHANGE_CONTROL_STANDARDS_IDENTIFIER", interchangeControlStandardsIdentifier);
				}
				if (!string.IsNullOrEmpty(interchangeControlVersionNumber))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "INTERCHANGE_CONTROL_VERSION_NUMBER", interchangeControlVersionNumber);
				}
				if (!string.IsNullOrEmpty(interchangeControlNumber))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "INTERCHANGE_CONTROL_NUMBER", interchangeControlNumber);
				}
				if (!string.IsNullOrEmpty(acknowledgmentRequested))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "ACKNOWLEDGMENT_REQUESTED", acknowledgmentRequested);
				}
				if (!string.IsNullOrEmpty(usageIndication))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "USAGE_INDICATION", usageIndication);
				}
				if (!string.IsNullOrEmpty(componentElementSeparator))
				{
					// The separator is a string, not a char, so an empty value simply omits the
					// element, and a multi-character value passes through unchanged.
					strXML.AppendFormat("<{0}>{1}</{0}>", "COMPONENT_ELEMENT_SEPARATOR", componentElementSeparator);
				}
				strXML.Append("</" + "INTERCHANGE_CONTROL_HEADER" + ">");
				return strXML.ToString();
			}
		}
		
		/// <summary>
		/// Get data elements of item
		/// </summary>
		public List<string> DataElements
		{
			// This returns the same property-based element list as the other segments, built by
			// RetrieveProperties from this instance.
			get { return RetrieveProperties(this); }
		}
	}
}
