namespace DORDEREX.Stress
{
	/// <summary>
	/// Standard 12-lead ECG leads in the order received from acquisition.
	/// </summary>
	public enum STD_12_LEADS
	{
			///<summary>Lead I</summary>
			I,
			///<summary>Lead II</summary>
			II,	
			///<summary>Lead III</summary>
			III,
			///<summary>Lead aVR</summary>
			aVR, 
			///<summary>Lead aVL</summary>
			aVL, 
			///<summary>Lead aVF</summary>
			aVF, 
			///<summary>Lead V1 &amp; MCL 1</summary>
			V1, 
			///<summary>Lead V2 &amp; MCL 2</summary>
			V2, 
			///<summary>Lead V3</summary>
			V3, 
			///<summary>Lead V4</summary>
			V4, 
			///<summary>Lead V5</summary>
			V5, 
			///<summary>Lead V6</summary>
			V6,
			///<summary>Number of standard leads</summary>
			NUM_STD_12_LEADS,
			MAX_LEADS = NUM_STD_12_LEADS,
			LEAD_I = I, LEAD_II = II, LEAD_III = III, LEAD_aVR = aVR, LEAD_aVL = aVL, LEAD_aVF = aVF,
			LEAD_V1 = V1, LEAD_V2 = V2, LEAD_V3 = V3, LEAD_V4 = V4, LEAD_V5 = V5, LEAD_V6 = V6
	};

	/// <summary>
	/// Analog signal identifiers to pass as the analog_channel parameter in
	/// DorderexInterface AnalogOutputStart and AnalogOutputStop
	/// </summary>
	internal enum AnalogOutputType
	{
		///<summary>Standard lead 1 ECG</summary>
		LeadI,
		///<summary>Standard lead 2 ECG</summary>
		LeadII,
		///<summary>Standard lead V1 ECG</summary>
		LeadV1,
		///<summary>Standard lead V2 ECG</summary>
		LeadV2,
		///<summary>Standard lead V3 ECG</summary>
		LeadV3,
		///<summary>Standard lead V4 ECG</summary>
		LeadV4,
		///<summary>Standard lead V5 ECG</summary>
		LeadV5,
		///<summary>Standard lead V6 ECG</summary>
		LeadV6,
		///<summary>Most recent heart rate, usually from an early lead II beat detection</summary>
		HeartRate,
		///<summary>Treamill speed, currently in kph</summary>
		TreadmillSpeed,
		///<summary>Treadmill grade percentage, 0% to 50%</summary>
		TreadmillGrade,
		///<summary>Ergometer watts</summary>
		ErgometerWatts,
		///<summary>Ergometer rpm</summary>
		ErgometerRPM,
		///<summary>Cumulative distance, primary channel</summary>
		CumDistPrimary,
	};

	/// <summary>
	///  Leads on which a recording is to be made.
	/// </summary>
	internal enum CAB_RT_LEADS
	{
		///<summary>BIP LIMB LEADS I,  II,  AVF</summary>
		CAB_LG_1 = 0,
		///<summary>BIP LIMB LEADS I,  III , AVL</summary>
		CAB_LG_2,
		///<summary>BIP LIMB LEADS II, III,  AVR</summary>
		CAB_LG_3,
		///<summary>BIP LIMB LEADS I,  II,  III , NO AUG</summary>
		CAB_LG_4,
		///<summary>ONLY BIP LIMB LEADS </summary>
		CAB_LIMB_LEADS,
		///<summary>ONLY UNI CHEST LEADS</summary>
		CAB_CHEST_LEADS,
        ///<summary>ALL 5 BIP LIMB &amp; 6 UNI CHEST LEADS</summary>
        CAB_ALL_LEADS
	};

	/// <summary>
	/// Chest pain response, by degree of severity
	/// </summary>
	internal enum ChestPainLevel
	{
		///<summary>Not answered because of unknown, or due to test result</summary>
		Unknown = 0,
		///<summary>Patient experienced no angina</summary>
		NoAngina,
		///<summary>Patient experienced angina, occurred during test</summary>
		AnginaOccurred,
		///<summary>User ended test for some reason</summary>
		AnginaLimitedTest,
		///<summary>Chest pain questions were not asked</summary>
		NoQuestions
	};
}
