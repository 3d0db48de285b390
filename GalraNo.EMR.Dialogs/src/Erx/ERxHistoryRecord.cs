using GalraNo.Erx.Data;
using GalraNo.Erx.SureScripts;
using GalraNo.Erx.Enrollment;
using System;

namespace GalraNo.Erx
{
	/// <summary>
	/// This class encapsulates a row in the erx_history table
	/// </summary>
	internal class ERxHistoryRecord
	{
		enumSureScriptsMessageType meResponseType;
		public enumSureScriptsMessageType ResponseType { get { return meResponseType; } set { meResponseType = value; } }

		enumSureScriptsMessageType meRequestType;
		public enumSureScriptsMessageType RequestType { get { return meRequestType; } set { meRequestType = value; } }

		string msUserLastName;
		public string UserLastName { get { return msUserLastName; } set { msUserLastName = value; } }

		string msUserFirstName;
		public string UserFirstName { get { return msUserFirstName; } set { msUserFirstName = value; } }

		string msERxType;
		public string ERxType { get { return msERxType; } set { msERxType = value; } }

		DateTime dtCreateTimeStamp;
		public DateTime CreateTimeStamp { get { return dtCreateTimeStamp; } set { dtCreateTimeStamp = value; } }

		NewRxRequest mRequestObject;

		/// <summary>
		/// This is the NewRx Request object that corresponds to the RequestMessage stored in the database
		/// </summary>
		public NewRxRequest RequestObject { get { return mRequestObject; } set { mRequestObject = value; } }
	
		CommunicationMessage mResponseObject;
		/// <summary>
		/// This is the CommunicationMessage object that corresponds to the ResponseMessage stored in the database
		/// </summary>
		public CommunicationMessage ResponseObject { get { return mResponseObject; } set { mResponseObject = value; } }

		#region Constructors
		/// <summary>
		/// Builds a record from stored request and response text. ERxType is parsed
		/// case-insensitively into enumEnrollmentType only when a message is non-empty, so an
		/// unmatched or null ERxType throws only then. Both parsed objects are non-null after
		/// construction.
		/// </summary>
		public ERxHistoryRecord(string RequestMessage, string ResponseMessage, string ERxType)
		{
			//initialize to bogus messages types so if this record is used without a database read
			//we can see that the message type is unknown
			meResponseType = enumSureScriptsMessageType.UNKNOWN;
			meRequestType = enumSureScriptsMessageType.UNKNOWN;

			msUserLastName = string.Empty;
			msUserFirstName = string.Empty;
			msERxType = ERxType;
			dtCreateTimeStamp = Utility.DefaultDate();

			// A null or empty message yields a blank object instead of null, so callers can read
			// RequestObject and ResponseObject without null checks.
			if (!string.IsNullOrEmpty(RequestMessage))
			{
				NewRxReader newRxReader = new NewRxReader((enumEnrollmentType)Enum.Parse(typeof(enumEnrollmentType), ERxType, true));
				mRequestObject = newRxReader.GetNewRxRequest(RequestMessage);
			}
			else
			{
				mRequestObject = new NewRxRequest();
			}

			if (!string.IsNullOrEmpty(ResponseMessage))
			{
				CommunicationMessageReader newRxReader = new CommunicationMessageReader((enumEnrollmentType)Enum.Parse(typeof(enumEnrollmentType), ERxType, true));
				mResponseObject = newRxReader.GetCommunicationMessage(ResponseMessage);
			}
			else
			{
				mResponseObject = new CommunicationMessage();
			}
		}

		#endregion

		/// <summary>
		/// Gives month-day-year with a 12-hour clock and an AM/PM marker from the current culture,
		/// so morning and afternoon entries at the same clock time differ only by that marker.
		/// </summary>
		public override string ToString()
		{
			return string.Format("{0:MM-dd-yyyy hh:mm:ss tt}", dtCreateTimeStamp);
		}
	}
}
