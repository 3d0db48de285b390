/*
 * Response contract for a real-time appointment booking call. It holds the EPM identifiers of the
 * booked appointment, the booked details, a raw result message, a user-facing message and a typed
 * result code. Callers with an integer status pass it to SetResultCode, which turns it into a
 * ResultCodeValue before the response is serialized.
 */
#region namespace
using System;
using System.Runtime.Serialization;
#endregion

namespace GalraNo.PatientPortal.Contract.Appointments
{
	[DataContract(Namespace = "http://portal.example/PatientPortal")]
	public class RealTimeAppointmentResponse
	{
		/// <summary>
		/// Values are set explicitly and are not contiguous: -4 has no member, enGenericError is -5
		/// and enApptConflict is -6.
		/// </summary>
		public enum ResultCodeValue
		{
			enSuccess = 0,

			enInternalFailure = -1,

			enInternalErrorCheck = -2,

			enInternalFieldError = -3,

			enApptConflict = -6,

			enGenericError = -5,
		}		

		#region Code
		private Guid _EPMAppointmentId;

		private string _EPMPracticeId;

		private string _EPMEnterpriseId;

		private AppointmentDetails _BookedAppointment;

		private string _ResultMessage;

		private string _UserFriendlyMsg;

		/// <summary>
		/// Left unset, this holds 0, which is enSuccess, so a response reads as a success until a
		/// code is assigned.
		/// </summary>
		private RealTimeAppointmentResponse.ResultCodeValue _ResultCode;

		
		/// <summary>
		/// EPM Appointment Id
		/// </summary>
		[DataMember()]
		public Guid EPMAppointmentId
		{
			get
			{
				return _EPMAppointmentId;
			}
			set
			{
				_EPMAppointmentId = value;
			}

		}

		/// <summary>
		/// EPM Practice Id
		/// </summary>
		[DataMember()]
		public string EPMPracticeId
		{
			get
			{
				return _EPMPracticeId;
			}
			set
			{
				_EPMPracticeId = value;
			}

		}
	

		/// <summary>
		/// EPM Enterprise ID
		/// </summary>
		[DataMember()]
		public string EPMEnterpriseId
		{
			get
			{
				return _EPMEnterpriseId;
			}
			set
			{
				_EPMEnterpriseId = value;
			}

		}
		 

		/// <summary>
		/// Booked Appointment 
		/// </summary>
		[DataMember()]
		public AppointmentDetails BookedAppointment
		{
			get
			{
				return _BookedAppointment;
			}
			set
			{
				_BookedAppointment = value;
			}
		}

		/// <summary>
		/// Result Message 
		/// </summary>
		[DataMember()]
		public string ResultMessage
		{
			get
			{
				return _ResultMessage;
			}
			set
			{
				_ResultMessage = value;
			}
		}

		/// <summary>
		/// User Friendly Msg
		/// </summary>
		[DataMember()]
		public string UserFriendlyMsg
		{
			get
			{
				return _UserFriendlyMsg;
			}
			set
			{
				_UserFriendlyMsg = value;
			}
		}
		/// <summary>
		/// ResultCode
		/// </summary>
		[DataMember()]
		public RealTimeAppointmentResponse.ResultCodeValue ResultCode
		{
			get
			{
				return _ResultCode;
			}
			set
			{
				_ResultCode = value;
			}
		}

		/// <summary>
		/// Maps 0, -1, -2, -3 and -6 to their matching members, and every other integer, positive
		/// or negative, becomes enGenericError. For example, SetResultCode(-4) and SetResultCode(7)
		/// both give enGenericError.
		/// </summary>
		public void SetResultCode(int resultCode)
		{
			switch(resultCode)
			{
				case 0: 
					this.ResultCode = ResultCodeValue.enSuccess;
					break;
				case -1:
					this.ResultCode = ResultCodeValue.enInternalFailure;
					break;
				case -2:
					this.ResultCode = ResultCodeValue.enInternalErrorCheck;
					break;
				case -3:
					this.ResultCode = ResultCodeValue.enInternalFieldError;
					break;
				case -6:
					this.ResultCode = ResultCodeValue.enApptConflict;
					break;
				// -5 also lands here and gets enGenericError through the default branch rather
				// than through a case of its own.
				default:				
					this.ResultCode = ResultCodeValue.enGenericError;
					break;
			}
		}
		#endregion
	}
}
