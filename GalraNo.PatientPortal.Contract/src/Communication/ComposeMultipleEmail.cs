/*
 * Request contract for one message sent to several recipients at once. It carries sender,
 * practice, site, parent and proxy identifiers, a Recipient array, a subject, a body and a
 * one-character priority. Every data property is a DataMember with no explicit Order, so
 * DataContractSerializer writes them in alphabetical order rather than in declaration order.
 * ExtensionData keeps elements that this version does not know, so they survive a round trip.
 */
#region namespace
using System;
using System.Runtime.Serialization;
#endregion

namespace GalraNo.PatientPortal.Contract.Communication
{
	[DataContract(Namespace = "http://portal.example/PatientPortal")]
	public class ComposeMultipleEmail : IExtensibleDataObject
	{
		#region Code

		private ExtensionDataObject _ExtensionData;
		public ExtensionDataObject ExtensionData
		{
			get
			{
				return _ExtensionData;
			}
			set
			{
				_ExtensionData = value;
			}
		}


		/// <summary>
		/// The Guid members here default to Guid.Empty when they are not set or not sent, because
		/// Guid is a value type.
		/// </summary>
		private Guid _CommunicationId;
		/// <summary>
		/// Communication Id
		/// </summary>
		[DataMember()]
		public Guid CommunicationId
		{
			get
			{
				return _CommunicationId;
			}
			set
			{
				_CommunicationId = value;
			}
		}

		private Guid _PracticeId;
		/// <summary>
		/// Practice Id
		/// </summary>
		[DataMember()]
		public Guid PracticeId
		{
			get
			{
				return _PracticeId;
			}
			set
			{
				_PracticeId = value;
			}
		}

		private Guid _SenderId;
		/// <summary>
		/// Sender Id
		/// </summary>
		[DataMember()]
		public Guid SenderId
		{
			get
			{
				return _SenderId;
			}
			set
			{
				_SenderId = value;
			}
		}

		private Guid _SiteId;
		/// <summary>
		/// Site Id
		/// </summary>
		[DataMember()]
		public Guid SiteId
		{
			get
			{
				return _SiteId;
			}
			set
			{
				_SiteId = value;
			}
		} 

		/// <summary>
		/// A plain int with no range check, so any value is accepted and passed through.
		/// </summary>
		private int _SenderType;
		/// <summary>
		/// Sender Type
		/// </summary>
		[DataMember()]
		public int SenderType
		{
			get
			{
				return _SenderType;
			}
			set
			{
				_SenderType = value;
			}
		}

		private string _SenderName;
		/// <summary>
		/// Sender Name
		/// </summary>
		[DataMember()]
		public string SenderName
		{
			get
			{
				return _SenderName;
			}
			set
			{
				_SenderName = value;
			}
		}

		private Guid _ParentId;
		/// <summary>
		/// Parent Id
		/// </summary>
		[DataMember()]
		public Guid ParentId
		{
			get
			{
				return _ParentId;
			}
			set
			{
				_ParentId = value;
			}
		}

		private Guid _ProxyId;
		/// <summary>
		/// Proxy Id
		/// </summary>
		[DataMember()]
		public Guid ProxyId
		{
			get
			{
				return _ProxyId;
			}
			set
			{
				_ProxyId = value;
			}
		}

		/// <summary>
		/// May be null or empty. The setter stores the array reference it is given without copying
		/// it, so later changes to that array show up here.
		/// </summary>
		private Recipient[] _Recipients;
		/// <summary>
		/// Recipeint array
		/// </summary>
		[DataMember()]
		public Recipient[] Recipients
		{
			get
			{
				return _Recipients;
			}
			set
			{
				_Recipients = value;
			}
		}


		private string _Subject;
		/// <summary>
		/// Subject
		/// </summary>
		[DataMember()]
		public string Subject
		{
			get
			{
				return _Subject;
			}
			set
			{
				_Subject = value;
			}
		}

		private string _Body;
		/// <summary>
		/// Body
		/// </summary>
		[DataMember()]
		public string Body
		{
			get
			{
				return _Body;
			}
			set
			{
				_Body = value;
			}
		}

		/// <summary>
		/// A char defaults to '\0' when unset, and no set of allowed letters is enforced here.
		/// </summary>
		private char _Priority;
		/// <summary>
		/// Priority
		/// </summary>
		[DataMember()]
		public char Priority
		{
			get
			{
				return _Priority;
			}
			set
			{
				_Priority = value;
			}
		}

			#endregion
	}
}
