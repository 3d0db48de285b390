using System;

namespace DORDEREX.Stress
{
	/// <summary>
	/// A selection of ECG related constants, enumerations, structure templates, etc.
	/// </summary>
	internal enum EcgConsts
	{
		/// <summary>
		/// These members are numeric settings, not choices, so read them with an int cast.
		/// </summary>
		SampleRate = 500,
		SampleWords = 9,
		StoredLeads = 8,
		TotalLeads = 12,
		PixelsPerMv = 410,
	};

	internal enum ECG_GAIN 
	{
		///<summary>Half standard gain.</summary>
		ONE_HALF, 
        ///<summary>Standard gain.</summary>
        STANDARD, 
        ///<summary>Twice standard gain.</summary>
        TIMES_TWO
	};

	/// <summary>
	/// LEAD_OFF is zero, so a default value means off. RtEcgControl sets LEAD_ON explicitly.
	/// </summary>
	internal enum ECG_LEAD_STATUS
	{
		///<summary>Electrode lead is off.</summary>
		LEAD_OFF, 
        ///<summary>Electrode lead is on.</summary>
        LEAD_ON
	};
	/// <summary>
	/// Possible ecg device status values.
	/// </summary>
	internal enum EcgDeviceStatus
	{
		/// <summary>
		/// Ecg_Disconnected is zero, so an unset status reads as disconnected.
		/// </summary>
		Ecg_Disconnected,
		Ecg_Connected,
		Com_Port_Error,
		Incorrect_Device_Type,
		Ecg_USB_Disconnected,
		Ecg_USB_Error,
	};
}
