/*
 * Builds and saves the settings for a stress test: named protocols (lists of treadmill, ergometer
 * or drug-dose stages, plus one ramp), named stress profiles that point to a protocol by name,
 * hardware device and output-module settings, and a list of reason strings. StressConfig holds
 * protocols and profiles in two Hashtables keyed by name. A profile's
 * ExercisePhase.strProtocolName is looked up in the protocol table, so SelectedProtocol works only
 * while that name is a key there. A new StressConfig is empty, with CurrentProfile "", until
 * BuildDefaultStressConfig fills it or deserialization rebuilds it. Every class implements
 * ISerializable with an m_Version field and a private constructor that reads back the keys its
 * GetObjectData writes.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Runtime.Serialization;  

namespace DORDEREX.Stress
{
	#region StressConfig class

	/// <summary>
	/// Root settings object. Profiles refer to protocols only by name string, so both tables must
	/// stay consistent for SelectedProtocol to succeed.
	/// </summary>
	[Serializable]
	internal class StressConfig : ISerializable
	{
		/// <summary>
		/// Stamped on new instances only; a deserialized instance keeps whatever version was
		/// stored.
		/// </summary>
		private const int StressConfigVERSION = 1;
		private int m_Version;
		private string m_strCurrentProfile;
		/// <summary>
		/// Keys are profile names; values are StressProfile objects, cast back on read.
		/// </summary>
		private Hashtable m_StressProfiles;
		/// <summary>
		/// Keys are protocol names, which profiles store in ExercisePhase.strProtocolName; values
		/// are read back as ProtocolSettings.
		/// </summary>
		private Hashtable m_Protocols;
		private HardwareSettings m_HardwareSettings;
		/// <summary>
		/// Ordered list of reason strings filled from GenFunc.LoadString in
		/// BuildDefaultStressConfig.
		/// </summary>
		private StringCollection m_Reasons;

		#region Constructor

		/// <summary>
		/// Leaves both tables empty and CurrentProfile "", so SelectedProfile throws until profiles
		/// are added and one is selected.
		/// </summary>
		public StressConfig()
		{
			m_Version = StressConfig.StressConfigVERSION;
			m_strCurrentProfile = "";
			m_StressProfiles = new Hashtable();
			m_Protocols = new Hashtable();
			m_HardwareSettings = new HardwareSettings();
			m_Reasons = new StringCollection();
		}
		#endregion

		#region Public Properties

		public string CurrentProfile
		{
			get
			{
				return m_strCurrentProfile;
			}
			// Accepts only a name that is already a key in StressProfiles; "" or an unknown name
			// throws ArgumentOutOfRangeException. A null value makes Hashtable.ContainsKey throw
			// ArgumentNullException before the length check runs.
			set
			{
				string profile = value;
				bool bIsValid = m_StressProfiles.ContainsKey(profile);
				if((profile.Length == 0) || !bIsValid)
				{	// the string is empty or the value does not exist
					ArgumentOutOfRangeException ex = new ArgumentOutOfRangeException("CurrentProfile", value,
						"Does not exist in the collection of profiles or is an empty string");
					throw ex;
				}
				m_strCurrentProfile = value;
			}
		}


		/// <summary>
		/// Re-checks the key because the field can still be "" from the constructor, can come
		/// unchecked from deserialization, or can name a profile later removed through the
		/// StressProfiles table.
		/// </summary>
		public StressProfile SelectedProfile
		{
			get
			{
				string profile = this.CurrentProfile;
				bool bIsValid = m_StressProfiles.ContainsKey(profile);
				if(!bIsValid)
				{	// the string is empty or the value does not exist
					throw new Exception("The current profile called " + profile + " is not valid");
				}

				StressProfile selectedStressProfile = (StressProfile) this.StressProfiles[profile];
				return selectedStressProfile;
			}
		}

		/// <summary>
		/// Two lookups in a row: the current profile (which may throw), then its protocol name in
		/// Protocols. For example, "Bruce Treadmill" names "Bruce", giving the seven-stage Bruce
		/// protocol.
		/// </summary>
		public ProtocolSettings SelectedProtocol
		{
			get
			{
				StressProfile selectedStressProfile = this.SelectedProfile;
				
				string protocol = selectedStressProfile.ExercisePhase.strProtocolName;
				bool bIsValid = Protocols.ContainsKey(protocol);
				if(!bIsValid)
				{	// the string is empty or the value does not exist
                    if (!bIsValid)
					    throw new Exception("The current protocol called " + protocol + " is not valid");
				}

				ProtocolSettings selectedProtocol = (ProtocolSettings) Protocols[protocol];
				return selectedProtocol;
			}
		}

		/// <summary>
		/// Returns the live table, not a copy, so callers can add or remove profiles without the
		/// CurrentProfile check.
		/// </summary>
		public Hashtable StressProfiles
		{
			get
			{
				return m_StressProfiles;
			}
		}

		public Hashtable Protocols
		{
			get
			{
				return m_Protocols;
			}
		}

		public HardwareSettings HardwareSettings
		{
			get
			{
				return m_HardwareSettings;
			}
		}

		public StringCollection Reasons
		{
			get
			{
				return m_Reasons;
			}
		}

        #endregion
 
		#region Methods

		/// <summary>
		/// Adds nine protocols, five profiles and sixteen reasons, and selects "Bruce Treadmill".
		/// Hashtable.Add throws on a duplicate key, so this runs once on an empty instance.
		/// Protocols are added before profiles because the profile loops read stage counts from
		/// m_Protocols.
		/// </summary>
		public void BuildDefaultStressConfig()
		{
			// One TimeSpan value shared as the duration of every three-minute stage below.
			TimeSpan threeMinutes = new TimeSpan(0, 3, 0);

			#region Setup the Bruce Protocol
			// Seven three-minute stages, speed from 1.7 to 6.0 and grade from 10 to 22 in steps of
			// 2, for 21 minutes in all.
			ProtocolSettings protocol = new ProtocolSettings(ProtocolType.TreadmillProtocol, "Bruce", true);
			protocol.Stages.Add(new TreadmillStage(1.7, 10, threeMinutes));
			protocol.Stages.Add(new TreadmillStage(2.5, 12, threeMinutes));
			protocol.Stages.Add(new TreadmillStage(3.4, 14, threeMinutes));
			protocol.Stages.Add(new TreadmillStage(4.2, 16, threeMinutes));
			protocol.Stages.Add(new TreadmillStage(5.0, 18, threeMinutes));
			protocol.Stages.Add(new TreadmillStage(5.5, 20, threeMinutes));
			protocol.Stages.Add(new TreadmillStage(6.0, 22, threeMinutes));
			m_Protocols.Add("Bruce", protocol);
			#endregion

			#region Setup the Modified Bruce Protocol
			// The Bruce stages with two extra 1.7 stages at grade 0 and 5 in front, giving nine
			// stages.
			ProtocolSettings protocol2 = new ProtocolSettings(ProtocolType.TreadmillProtocol, "Modified Bruce", true);
			protocol2.Stages.Add(new TreadmillStage(1.7, 0, threeMinutes));
			protocol2.Stages.Add(new TreadmillStage(1.7, 5, threeMinutes));
			protocol2.Stages.Add(new TreadmillStage(1.7, 10, threeMinutes));
			protocol2.Stages.Add(new TreadmillStage(2.5, 12, threeMinutes));
			protocol2.Stages.Add(new TreadmillStage(3.4, 14, threeMinutes));
			protocol2.Stages.Add(new TreadmillStage(4.2, 16, threeMinutes));
			protocol2.Stages.Add(new TreadmillStage(5.0, 18, threeMinutes));
			protocol2.Stages.Add(new TreadmillStage(5.5, 20, threeMinutes));
			protocol2.Stages.Add(new TreadmillStage(6.0, 22, threeMinutes));
			m_Protocols.Add("Modified Bruce", protocol2);
			#endregion

			#region Setup the Balke-Ware Protocol
			ProtocolSettings protocol3 = new ProtocolSettings(ProtocolType.TreadmillProtocol, "Balke-Ware", true);
			TimeSpan oneMinute = new TimeSpan(0, 1, 0);
			double grade = 1;
			// Grade is added before it is incremented, so the 26 one-minute stages at speed 3.3
			// run at grades 1, 2, …, 26.
			for (int i = 0; i < 26; i++)
			{
				protocol3.Stages.Add(new TreadmillStage(3.3, grade, oneMinute));
				grade ++;
			}
			m_Protocols.Add("Balke-Ware", protocol3);
			#endregion

			#region Setup the Ellestad Protocol
			TimeSpan twoMinutes = new TimeSpan(0, 2, 0);

			// Stage durations mix three and two minutes (3, 2, 2, 3, 2, 2, 2), totalling 16
			// minutes.
			ProtocolSettings protocol4 = new ProtocolSettings(ProtocolType.TreadmillProtocol, "Ellestad", true);
			protocol4.Stages.Add(new TreadmillStage(1.7, 10, threeMinutes));
			protocol4.Stages.Add(new TreadmillStage(3, 10, twoMinutes));
			protocol4.Stages.Add(new TreadmillStage(4, 10, twoMinutes));
			protocol4.Stages.Add(new TreadmillStage(5, 10, threeMinutes));
			protocol4.Stages.Add(new TreadmillStage(5, 15, twoMinutes));
			protocol4.Stages.Add(new TreadmillStage(6, 15, twoMinutes));
			protocol4.Stages.Add(new TreadmillStage(7, 15, twoMinutes));
			m_Protocols.Add("Ellestad", protocol4);
			#endregion

			#region Setup the Naughton Protocol
			// Speed stays at 2 while grade rises by 3.5 per two-minute stage, from 0 to 21 over
			// seven stages.
			ProtocolSettings protocol5 = new ProtocolSettings(ProtocolType.TreadmillProtocol, "Naughton", true);
			protocol5.Stages.Add(new TreadmillStage(2, 0, twoMinutes));
			protocol5.Stages.Add(new TreadmillStage(2, 3.5, twoMinutes));
			protocol5.Stages.Add(new TreadmillStage(2, 7, twoMinutes));
			protocol5.Stages.Add(new TreadmillStage(2, 10.5, twoMinutes));
			protocol5.Stages.Add(new TreadmillStage(2, 14, twoMinutes));
			protocol5.Stages.Add(new TreadmillStage(2, 17.5, twoMinutes));
			protocol5.Stages.Add(new TreadmillStage(2, 21, twoMinutes));
			m_Protocols.Add("Naughton", protocol5);
			#endregion

			#region Setup the Ramped Protocol
			// Stored under "Ramp", the name the Default Ramp profile uses as its protocol.
			RampSettings rampProtocol = new RampSettings("Ramp", 
												oneMinute,
												1.7, 
												0, 
												new TimeSpan(0, 10, 0),
												3.3, 
												true, 
												true);
			m_Protocols.Add("Ramp", rampProtocol);
			#endregion

			#region Setup Ergometer Protocol 1
			ProtocolSettings protocol6 = new ProtocolSettings(ProtocolType.ErgometerProtocol, "Ergometer 1", true);
			// there are sixteen stages
			short watts = 25;
			// Watts goes 25, 50, …, 400 over sixteen two-minute stages. The sum is an int and
			// Convert.ToInt16 would throw OverflowException above 32767.
			for (int i = 0; i < 16; i ++)
			{
				protocol6.Stages.Add(new ErgometerStage(watts, twoMinutes));
				watts = Convert.ToInt16(watts + 25);
			}
			m_Protocols.Add("Ergometer 1", protocol6);
			#endregion

			#region Setup Ergometer Protocol 2
			// Reuses the same watts variable, reset here; eight three-minute stages at 50, 100, …,
			// 400.
			watts = 50;
			ProtocolSettings protocol7 = new ProtocolSettings(ProtocolType.ErgometerProtocol, "Ergometer 2", true);
			// there are eight stages
			for (int i = 0; i < 8; i ++)
			{
				protocol7.Stages.Add(new ErgometerStage(watts, threeMinutes));
				watts = Convert.ToInt16(watts + 50);
			}
			m_Protocols.Add("Ergometer 2", protocol7);
			#endregion

			#region Setup the Pharmacological Protocols
			PharmProtocolSettings protocol8 = new PharmProtocolSettings(
										"Dobutamine", "Dobutamine", "mcg/kg/min", true);
			// A first stage at 5, then the loop adds 10, 20, 30, 40, giving five three-minute
			// stages in all.
			double level = 5;
			protocol8.Stages.Add(new PharmacologicalStage(level, threeMinutes));
			level = 10;
			for (int i = 0; i < 4; i ++)
			{
				protocol8.Stages.Add(new PharmacologicalStage(level, threeMinutes));
				level += 10;
			}
			m_Protocols.Add("Dobutamine", protocol8);
			#endregion


			#region Create the Default Treadmill Profile
			// Profile for a Bruce treadmill test; this object is later cloned into "Bruce
			// Treadmill".
			StressProfile profile = new StressProfile();
			profile.strProfileName = "Default Treadmill";
			profile.IsDefault = true;
			profile.TestType = TestType.Treadmill;
			profile.SummaryReport = true;
			profile.EnableDTS = true;
			profile.EnableCadProbability = false;

			#region Setup the Pre-Exercise Phase
			profile.PreExerciseStages.Add(new PreExerciseStage("Supine", false, false, "Prepare for standing ECG, press Stage Up (F4) when ready."));
			profile.PreExerciseStages.Add(new PreExerciseStage("Standing", false, false, "Prepare for exercise. Press Stage Up (F4) to start treadmill"));
			#endregion
			// Declared once and given a new object for each entry, so no two list entries share an
			// instance.
			RhythmSettings rhythmSettings;
			BpSettings bpSettings;

			#region Setup the Exercise Phase
			// note that ExercisePhase is already instantiated by the StressProfile class constructor
			profile.ExercisePhase.strProtocolName = "Bruce";

			// Adds one rhythm and one BP entry per protocol stage, so Bruce's seven stages give
			// seven of each. The count is read from m_Protocols, which must already hold "Bruce".
			ProtocolSettings selectedProtocol = (ProtocolSettings) m_Protocols["Bruce"];
			int numberOfStages = selectedProtocol.Stages.Count;
			for (int i = 0; i < numberOfStages; i ++)
			{
				rhythmSettings = new RhythmSettings(true, new TimeSpan(0, 3, 0), new TimeSpan(0, 3, 0), false);
				bpSettings = new BpSettings(false, new TimeSpan(0, 2, 0), new TimeSpan(0, 3, 0));

                profile.ExercisePhase.RhythmSettings.Add(rhythmSettings);
				profile.ExercisePhase.BpSettings.Add(bpSettings);
			}
			#endregion

			m_StressProfiles.Add("Default Treadmill", profile);

			// Cloned only after the profile is fully set up, so the copy gets the same stages,
			// protocol name and settings; only name and IsDefault change.
			StressProfile profile2 = (StressProfile) GenFunc.Clone(profile);
			profile2.strProfileName = "Bruce Treadmill";
			profile2.IsDefault = false;
			m_StressProfiles.Add(profile2.strProfileName, profile2);

			// Must follow the Add just above, because the setter rejects names not yet in the
			// table.
			CurrentProfile = profile2.strProfileName;
			#endregion


			#region Create the default Ramp profile
			// Ramp profile. Unlike the staged profiles, it gets exactly two rhythm and two BP
			// entries and no loop over protocol stages.
			StressProfile profile3 = new StressProfile();
			profile3.strProfileName = "Default Ramp";
			profile3.IsDefault = true;
			profile3.TestType = TestType.Treadmill;
			profile3.SummaryReport = true;
			profile3.EnableDTS = true;
			profile3.EnableCadProbability = false;
			#region Setup the pre-exercise phase
			profile3.PreExerciseStages.Add(new PreExerciseStage("Supine", false, true, "Prepare the patient for the supine/resting stage"));
			profile3.PreExerciseStages.Add(new PreExerciseStage("Standing", false, true, "Prepare the patient or the standing stage"));
			#endregion

			#region Setup the Exercise Phase
			// note that ExercisePhase is already instantiated by the StressProfile class constructor
			rhythmSettings = new RhythmSettings(false,
												new TimeSpan(0, 0, 0),
												new TimeSpan(0, 3, 0),
												false);

            // The first entry pair uses all-zero time spans; the second uses the same values as
            // the Bruce per-stage entries.
            bpSettings = new BpSettings(false, new TimeSpan(0, 0, 0), new TimeSpan(0, 0, 0));
			profile3.ExercisePhase.RhythmSettings.Add(rhythmSettings);
			profile3.ExercisePhase.BpSettings.Add(bpSettings);
			// Now deal with the ramped Protocol
			rhythmSettings = new RhythmSettings(true, new TimeSpan(0, 3, 0), new TimeSpan(0, 3, 0), false);

			bpSettings = new BpSettings(false, new TimeSpan(0, 2, 0), new TimeSpan(0, 3, 0));
			profile3.ExercisePhase.RhythmSettings.Add(rhythmSettings);
			profile3.ExercisePhase.BpSettings.Add(bpSettings);
			// Set after the settings lists; nothing in this method looks up the name for this
			// profile, so the order does not matter here.
			profile3.ExercisePhase.strProtocolName = "Ramp";
			#endregion
			// add the profile to the list
			m_StressProfiles.Add("Default Ramp", profile3);
			#endregion


			#region Create the Default Ergometer Profile
			StressProfile profile4 = new StressProfile();
			profile4.strProfileName = "Default Ergometer";
			profile4.IsDefault = true;
			profile4.TestType = TestType.Ergometer;
			profile4.SummaryReport = true;
			profile4.EnableDTS = true;
			profile4.EnableCadProbability = false;

			#region Setup the Pre-Exercise Phase
			profile4.PreExerciseStages.Add(new PreExerciseStage("Supine", false, false, "Prepare the patient for the supine/resting stage"));
			profile4.PreExerciseStages.Add(new PreExerciseStage("Standing", false, false, "Prepare the patient or the standing stage"));
			#endregion

			#region Setup the Exercise Phase
			// note that ExercisePhase is already instantiated by the StressProfile class constructor
			profile4.ExercisePhase.strProtocolName = "Ergometer 1";

			// Sixteen entries, one per Ergometer 1 stage; first intervals are two minutes for
			// rhythm and one minute for BP, shorter than in the treadmill profile.
			selectedProtocol = (ProtocolSettings) m_Protocols["Ergometer 1"];
			numberOfStages = selectedProtocol.Stages.Count;
			for (int i = 0; i < numberOfStages; i ++)
			{
				rhythmSettings = new RhythmSettings(true, new TimeSpan(0, 2, 0), new TimeSpan(0, 3, 0), false);
				bpSettings = new BpSettings(false, new TimeSpan(0, 1, 0), new TimeSpan(0, 3, 0));
				
				profile4.ExercisePhase.RhythmSettings.Add(rhythmSettings);
				profile4.ExercisePhase.BpSettings.Add(bpSettings);
			}
			#endregion
			m_StressProfiles.Add("Default Ergometer", profile4);
			#endregion


			#region Create the Default Dobutamine Profile
			// Pharmacological profile: DTS off, a single supine pre-exercise stage, and one entry
			// pair for each of the five Dobutamine stages.
			StressProfile profile5 = new StressProfile();
			profile5.strProfileName = "Default Dobutamine";
			profile5.IsDefault = true;
			profile5.TestType = TestType.Pharmacological;
			profile5.SummaryReport = true;
			profile5.EnableDTS = false;
			profile5.EnableCadProbability = false;

			#region Setup the Pre-Exercise Phase
			profile5.PreExerciseStages.Add(new PreExerciseStage("Supine", false, true, "Prepare the patient for the supine/resting stage"));
			#endregion

			#region Setup the Exercise Phase
			// note that ExercisePhase is already instantiated by the StressProfile class constructor
			profile5.ExercisePhase.strProtocolName = "Dobutamine";

			selectedProtocol =  (ProtocolSettings) m_Protocols["Dobutamine"];
			numberOfStages = selectedProtocol.Stages.Count;
			for (int i = 0; i < numberOfStages; i ++)
			{
				rhythmSettings = new RhythmSettings(true, new TimeSpan(0, 3, 0), new TimeSpan(0, 3, 0), false);
				bpSettings = new BpSettings(false, new TimeSpan(0, 2, 0), new TimeSpan(0, 3, 0));
				profile5.ExercisePhase.RhythmSettings.Add(rhythmSettings);
				profile5.ExercisePhase.BpSettings.Add(bpSettings);
			}
			#endregion
			m_StressProfiles.Add("Default Dobutamine", profile5);
			#endregion


			#region Setup the m_Reasons string collection
			// Add order fixes each reason's index in the collection; the text comes from
			// GenFunc.LoadString for each key.
			m_Reasons.Add(GenFunc.LoadString("Arrhythmias"));					// Arrhthmias
			m_Reasons.Add(GenFunc.LoadString("ChestPain"));						// Chest pain
			m_Reasons.Add(GenFunc.LoadString("Dyspnea"));						// Dyspnea
			m_Reasons.Add(GenFunc.LoadString("Fatigue"));						// Fatigue
			m_Reasons.Add(GenFunc.LoadString("FrequentVeBeats"));				// Frequent VE Beats
			m_Reasons.Add(GenFunc.LoadString("LegPain"));						// Leg pain
			m_Reasons.Add(GenFunc.LoadString("HypertensiveBpResponse"));		// Hypertensive BP Response
			m_Reasons.Add(GenFunc.LoadString("HypotensiveBpResponse"));			// Hypotensive BP Response
			m_Reasons.Add(GenFunc.LoadString("PoorPerfusion"));					// Poor perfusion
			m_Reasons.Add(GenFunc.LoadString("STSegmentDepression"));			// ST depression
			m_Reasons.Add(GenFunc.LoadString("STSegmentElevation"));			// ST elevation
			m_Reasons.Add(GenFunc.LoadString("Syncope"));						// Syncope
			m_Reasons.Add(GenFunc.LoadString("TargetHrAttained"));				// Target heart rate attained
			m_Reasons.Add(GenFunc.LoadString("TargetMetsAttained"));			// Target mets attained
			m_Reasons.Add(GenFunc.LoadString("UnableToExercise"));				// Unable to exercise
			m_Reasons.Add(GenFunc.LoadString("ProtocolCompleted"));				// Protocol Completed (must be at end)
			#endregion
		}
        #endregion

        #region ISerializable Members

        #region Constructor
		/// <summary>
		/// Reads each field by the key GetObjectData writes; renaming a key on either side makes
		/// loading fail with a missing-key SerializationException. CurrentProfile is not validated
		/// here.
		/// </summary>
		private StressConfig(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt32("m_Version");
			m_strCurrentProfile = info.GetString("m_strCurrentProfile");
			m_StressProfiles = (Hashtable) info.GetValue("m_StressProfiles", typeof(Hashtable));
			m_Protocols = (Hashtable) info.GetValue("m_Protocols", typeof(Hashtable));
			m_HardwareSettings = (HardwareSettings) info.GetValue("m_HardwareSettings", typeof(HardwareSettings));
			m_Reasons = (StringCollection) info.GetValue("m_Reasons", typeof(StringCollection));
		}
		#endregion

		/// <summary>
		/// Writes every field under its field name; these keys must stay in step with the
		/// constructor above.
		/// </summary>
		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("m_strCurrentProfile", m_strCurrentProfile);
			info.AddValue("m_StressProfiles", m_StressProfiles, m_StressProfiles.GetType());
			info.AddValue("m_Protocols", m_Protocols, typeof(Hashtable));
			info.AddValue("m_HardwareSettings", m_HardwareSettings, typeof(Hashtable));
			info.AddValue("m_Reasons", m_Reasons, typeof(StringCollection));
		}
		#endregion
	}
	#endregion

	#region HardwareSettings class
	/// <summary>
	/// Device types and port numbers for treadmill, ergometer, ECG module and auto BP, plus
	/// output-module digital channel timings and analog channel types.
	/// </summary>
	[Serializable]
	internal class HardwareSettings : ISerializable
	{
		/// <summary>
		/// The deserialization constructor branches on stored versions 2 and 3; data from older
		/// versions gets defaults for the fields it lacks.
		/// </summary>
		private const int HardwareSettingsVERSION = 3;

		/// <summary>
		/// Fixed channel counts; every channel-index check uses these, not the list or array
		/// length.
		/// </summary>
		private const int NUM_DIGITAL_OUTPUTS = 2;
		private const int NUM_ANALOG_OUTPUTS = 4;
	
		private int m_Version;
		private TreadmillType m_TreadmillType;
		private ErgometerType m_ErgometerType;
		private int m_TreadmillPort;
		private int m_ErgometerPort;
		private bool m_UseUsbEcgModule;
		private int m_EcgPort;
		private AutoBpType m_AutoBpType;
		private int m_AutoBpPort;
		private bool m_EnableOutputModule;				// flag to determine if we should talk to the Stress Output module
		/// <summary>
		/// Holds DigitalOutputSettings objects, two after InitStressOutputModuleSettings.
		/// </summary>
		private ArrayList m_DigitalOutSettings;	// list of DigitalOutputSettings - one per channel
		/// <summary>
		/// AnalogOutputType values stored as ints, one per analog channel.
		/// </summary>
		private int[] m_AnalogOutputs;					// analog output types

		#region Constructor
		/// <summary>
		/// Defaults: TMX425 treadmill on port 0, no ergometer on port 1, USB ECG module, no auto BP
		/// on port 1, output module off.
		/// </summary>
		public HardwareSettings()
		{
			m_Version = HardwareSettings.HardwareSettingsVERSION;

			// Treadmill data
			m_TreadmillType = TreadmillType.Trackmaster_TMX425;
			m_TreadmillPort = 0;

			// Ergometer data
			m_ErgometerType = ErgometerType.None;
			m_ErgometerPort = 1;

			// ECG Module data
			m_UseUsbEcgModule = true;
			m_EcgPort = 0;

			// Auto Bp data
			m_AutoBpType = AutoBpType.None;
			m_AutoBpPort = 1;

			// Stress Output module settings
			InitStressOutputModuleSettings();
		}


		/// <summary>
		/// Shared by the constructor and by loading of data older than version 3. Sets pulse width
		/// 100 and delay 0 on both digital channels, within the 40–150 and 0–100 ranges the setters
		/// enforce, and CumDistPrimary on all four analog channels.
		/// </summary>
		private void InitStressOutputModuleSettings()
		{
			m_EnableOutputModule = false;
			m_DigitalOutSettings = new ArrayList();
            m_DigitalOutSettings.Add(new DigitalOutputSettings(100, 0));
			m_DigitalOutSettings.Add(new DigitalOutputSettings(100, 0));

			m_AnalogOutputs = new int[NUM_ANALOG_OUTPUTS];
			m_AnalogOutputs[0] = Convert.ToInt32(AnalogOutputType.CumDistPrimary);
			m_AnalogOutputs[1] = Convert.ToInt32(AnalogOutputType.CumDistPrimary);
			m_AnalogOutputs[2] = Convert.ToInt32(AnalogOutputType.CumDistPrimary);
			m_AnalogOutputs[3] = Convert.ToInt32(AnalogOutputType.CumDistPrimary);
		}
		#endregion

		/// <summary>
		/// Version 1 data gets AutoBpType None with port 0, not the constructor's port 1; versions
		/// 1 and 2 get the default output-module settings.
		/// </summary>
		private HardwareSettings(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt32("m_Version");

			// treadmill data
			m_TreadmillType = (TreadmillType) info.GetValue("m_TreadmillType", m_TreadmillType.GetType());
			m_ErgometerType = (ErgometerType) info.GetValue("m_ErgometerType", m_ErgometerType.GetType());

			m_TreadmillPort = info.GetInt32("m_TreadmillPort");
			m_ErgometerPort = info.GetInt32("m_ErgometerPort");
            m_UseUsbEcgModule = info.GetBoolean("m_UseUsbEcgModule");
			m_EcgPort = info.GetInt32("m_EcgPort");

			if(m_Version >= 2)
			{
				m_AutoBpType = (AutoBpType) info.GetValue("m_AutoBpType", m_AutoBpType.GetType());
				m_AutoBpPort = info.GetInt32("m_AutoBpPort");
			}
			else
			{
				m_AutoBpType = AutoBpType.None;
				m_AutoBpPort = 0;
			}

			// load the values if it is available.  Otherwise initialize the values.
			if(m_Version >= 3)
			{
				m_EnableOutputModule = info.GetBoolean("m_EnableOutputModule");
				m_DigitalOutSettings = (ArrayList) info.GetValue(
					"m_DigitalOutSettings", typeof(ArrayList));
				m_AnalogOutputs = (int[]) info.GetValue(
					"m_AnalogOutputs", typeof(int[]));
			}
			else
			{
				InitStressOutputModuleSettings();
			}
		}

		#region Public Properties

		public TreadmillType TreadmillType
		{
			get
			{
				return m_TreadmillType;
			}

			set
			{
				m_TreadmillType = value;
			}
		}
		
		public ErgometerType ErgometerType
		{
			get
			{
				return m_ErgometerType;
			}

			set
			{
				m_ErgometerType = value;
			}
		}
		
		public int TreadmillPort
		{
			get
			{
				return m_TreadmillPort;
			}

			set
			{
				m_TreadmillPort = value;
			}
		}
		
		public int ErgometerPort
		{
			get
			{
				return m_ErgometerPort;
			}

			set
			{
				m_ErgometerPort = value;
			}
		}
		
		public bool UseUsbEcgModule
		{
			get
			{
				return m_UseUsbEcgModule;
			}

			set
			{
				m_UseUsbEcgModule = value;
			}
		}
		
		public int EcgPort
		{
			get
			{
				return m_EcgPort;
			}

			set
			{
				m_EcgPort = value;
			}
		}

		public AutoBpType AutoBpType
		{
			get
			{
				return m_AutoBpType;
			}

			set
			{
				m_AutoBpType = value;
			}
		}
		
		public int AutoBpPort
		{
			get
			{
				return m_AutoBpPort;
			}

			set
			{
				m_AutoBpPort = value;
			}
		}
		#endregion

		#region Advisor Mode comboboxes

		// Load the Treadmill type combo box
		public void LoadTreadmillCombo(System.Windows.Forms.ComboBox CBox)
		{
			// Sorted is turned off so the insertion order matches the enum values, since
			// SelectedIndex is set straight from TreadmillType; a value of 3 or more would make
			// ComboBox throw ArgumentOutOfRangeException.
			CBox.Items.Clear();
			CBox.Sorted = false;

			CBox.Items.Add("<None>");					// 0 == no treadmill
			CBox.Items.Add("Parker PM Model");				// 1 == Parker PM
			CBox.Items.Add("Trackmaster Model TMX425");	// 2 == TMX425
			CBox.SelectedIndex = (int) this.TreadmillType;
		}

		// Load the Ergometer type combo box
		public void LoadErgometerCombo(System.Windows.Forms.ComboBox CBox)
		{
			// Only "<None>" is offered, and index 0 is selected whatever ErgometerType holds.
			CBox.Items.Clear();
			CBox.Sorted = false;

			CBox.Items.Add("<None>");					// 0 == no ergometer
			CBox.SelectedIndex = 0;
		}


		// Load the Auto Bp type combo box
		public void LoadAutoBpCombo(System.Windows.Forms.ComboBox CBox)
		{
			// Rebuilds the list from scratch, so calling it again does not duplicate items.
			CBox.Items.Clear();
			CBox.Sorted = false;

			CBox.Items.Add("<None>");					// 0 == no Bp
			CBox.Items.Add("SunTech Tango");			// 1 = Tango
			// The item order must follow the AutoBpType values, because SelectedIndex is set
			// straight from the enum.
			CBox.SelectedIndex = (int) this.AutoBpType;
		}

		#endregion

		#region Stress Output Module Methods/Properties

		public bool OutputModuleEnabled
		{
			get { return m_EnableOutputModule; }
			set { m_EnableOutputModule = value; }
		}

		/// <summary>
		/// Returns the constant, not the list's count.
		/// </summary>
		public int NumDigitalOuputs
		{
			get { return NUM_DIGITAL_OUTPUTS; }
		}

		public int NumAnalogOutputs
		{
			get { return NUM_ANALOG_OUTPUTS; }
		}

		/// <summary>
		/// Checks the index against the constant, then reads the stored channel object.
		/// </summary>
		public int GetDigChannelPulseWidth(int ChIdx)
		{
			if (ChIdx < 0 || ChIdx >= NUM_DIGITAL_OUTPUTS)
				throw new ArgumentOutOfRangeException("ChIdx",
					"ChIdx must be greater than or equal to 0 and less than the the NumDigitalOutputs property");

			DigitalOutputSettings settings = (DigitalOutputSettings)m_DigitalOutSettings[ChIdx];
			return settings.PulseWidth;
		}

		public void SetDigChannelPulseWidth(int ChIdx, int Pw)
		{
			if (ChIdx < 0 || ChIdx >= NUM_DIGITAL_OUTPUTS)
				throw new ArgumentOutOfRangeException("ChIdx", 
					"ChIdx must be greater than or equal to 0 and less than the the NumDigitalOutputs property");

			// Both bounds are inclusive: 40 and 150 pass, while 39 or 151 throw.
			if (Pw < 40 || Pw > 150)
				throw new ArgumentOutOfRangeException("Pw", 
					"Pw must be greater than or equal to 40 and less than or equal to 150 milliseconds.");

			// DigitalOutputSettings is a class, so changing the fetched object updates the list
			// entry in place with no write-back.
			DigitalOutputSettings settings = (DigitalOutputSettings)m_DigitalOutSettings[ChIdx];
			settings.PulseWidth = Pw;
		}

		public int GetDigChannelDelay(int ChIdx)
		{
			if (ChIdx < 0 || ChIdx >= NUM_DIGITAL_OUTPUTS)
				throw new ArgumentOutOfRangeException("ChIdx",
					"ChIdx must be greater than or equal to 0 and less than the the NumDigitalOutputs property");

			DigitalOutputSettings settings = (DigitalOutputSettings)m_DigitalOutSettings[ChIdx];
			return settings.Delay;
		}

		public void SetDigChannelDelay(int ChIdx, int Delay)
		{
			if (ChIdx < 0 || ChIdx >= NUM_DIGITAL_OUTPUTS)
				throw new ArgumentOutOfRangeException("ChIdx", 
					"ChIdx must be between 0 and the NumDigitalOutputs property");

			// Both bounds are inclusive: 0 to 100 passes.
			if (Delay < 0 || Delay > 100)
				throw new ArgumentOutOfRangeException("Delay", 
					"Delay must be greater than or equal to 0 and less than or equal to 100 milliseconds");

			DigitalOutputSettings settings = (DigitalOutputSettings)m_DigitalOutSettings[ChIdx];
			settings.Delay = Delay;
		}

		public AnalogOutputType GetAnalogChType(int ChIdx)
		{
			if (ChIdx < 0 || ChIdx >= NUM_ANALOG_OUTPUTS)
				throw new ArgumentOutOfRangeException("ChIdx",
					"ChIdx must be between 0 and the NumAnalogOutputs property");

			// Casts the stored int back to the enum without checking that it is a defined member.
			return (AnalogOutputType)m_AnalogOutputs[ChIdx];
		}

		public void SetAnalogChType(int ChIdx, AnalogOutputType Type)
		{
			if (ChIdx < 0 || ChIdx >= NUM_ANALOG_OUTPUTS)
				throw new ArgumentOutOfRangeException("ChIdx", 
					"ChIdx must be between 0 and the NumAnalogOutputs property");

			// Stored as int to match the int[] that is serialized.
			m_AnalogOutputs[ChIdx] = Convert.ToInt32(Type);
		}
		#endregion

		#region/* ISerializable Interface extensions */ 
		public void GetObjectData( SerializationInfo info, StreamingContext context )
		{
			// Resets the version before writing, so output is always tagged version 3 and carries
			// every key, even for an instance loaded from older data.
			m_Version = HardwareSettings.HardwareSettingsVERSION;

			info.AddValue("m_Version", m_Version);
			info.AddValue("m_TreadmillType", m_TreadmillType);
			info.AddValue("m_ErgometerType", m_ErgometerType);
			info.AddValue("m_TreadmillPort", m_TreadmillPort);
			info.AddValue("m_ErgometerPort", m_ErgometerPort);
            info.AddValue("m_UseUsbEcgModule", m_UseUsbEcgModule);
			info.AddValue("m_EcgPort", m_EcgPort);
			info.AddValue("m_AutoBpType", m_AutoBpType);
			info.AddValue("m_AutoBpPort", m_AutoBpPort);
			info.AddValue("m_EnableOutputModule", m_EnableOutputModule);
			info.AddValue("m_DigitalOutSettings", m_DigitalOutSettings, typeof(ArrayList));
			info.AddValue("m_AnalogOutputs", m_AnalogOutputs, typeof(int[]));
		}
		#endregion
	}
	#endregion

	#region DigitalOutputSettings class
	/// <summary>
	/// Pulse width and delay for one digital channel. The fields are public and unchecked; range
	/// checks exist only in HardwareSettings' setters.
	/// </summary>
	[Serializable]
	internal class DigitalOutputSettings : ISerializable
	{
		private const int DigitalOutputSettingsVERSION = 1;

		private int m_Version;

		public int PulseWidth;
		public int Delay;

		public DigitalOutputSettings(int Pw, int Del)
		{
			m_Version = DigitalOutputSettingsVERSION;
			PulseWidth = Pw;
			Delay = Del;
		}

		private DigitalOutputSettings(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt32("m_Version");
			PulseWidth = info.GetInt32("PulseWidth");
			Delay = info.GetInt32("Delay");
			// Overwrites the version just read, so a loaded instance carries the current version
			// whatever was stored.
			m_Version = DigitalOutputSettings.DigitalOutputSettingsVERSION;
		}

		#region/* ISerializable Interface extensions */ 
		public void GetObjectData( SerializationInfo info, StreamingContext context )
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("PulseWidth", PulseWidth);
			info.AddValue("Delay", Delay);
		}
		#endregion
	}
	#endregion

	#region TreadmillStage class
	/// <summary>
	/// One treadmill stage: speed in mph, grade and duration.
	/// </summary>
	[Serializable]
	internal class TreadmillStage : ISerializable
	{
		private const int TreadmillStageVERSION = 1;
		private int m_Version;
		private double m_SpeedInMph;
		private double m_Grade;
		private TimeSpan m_Duration;

		#region Constructor
		/// <summary>
		/// All values zero, including a zero-length duration.
		/// </summary>
		public TreadmillStage()
		{
			m_Version = TreadmillStage.TreadmillStageVERSION;
			m_SpeedInMph = 0.0;
			m_Grade = 0.0;
			m_Duration = new TimeSpan(0);
		}

		public TreadmillStage(double SpeedInMph, double Grade, TimeSpan Duration)
		{
			m_Version = TreadmillStage.TreadmillStageVERSION;
			m_SpeedInMph = SpeedInMph;
			m_Grade = Grade;
			m_Duration = Duration;
		}
		#endregion

		/// <summary>
		/// Reads the keys written by GetObjectData; the TimeSpan comes back through GetValue.
		/// </summary>
		private TreadmillStage(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt32("m_Version");
			m_SpeedInMph = info.GetDouble("m_SpeedInMph");
			m_Grade = info.GetDouble("m_Grade");
			m_Duration = (TimeSpan) info.GetValue("m_Duration", typeof(TimeSpan));
		}

		public double SpeedInMph
		{
			get
			{
				return m_SpeedInMph;
			}
			set
			{
				m_SpeedInMph = value;
			}
		}

		public double Grade
		{
			get
			{
				return m_Grade;
			}
			set
			{
				m_Grade = value;
			}
		}

		public TimeSpan Duration
		{
			get
			{
				return m_Duration;
			}
			set
			{
				m_Duration = value;
			}
		}

		#region/* ISerializable Interface extensions */ 
		public void GetObjectData( SerializationInfo info, StreamingContext context )
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("m_SpeedInMph", m_SpeedInMph);
			info.AddValue("m_Grade", m_Grade);
			info.AddValue("m_Duration", m_Duration, typeof(TimeSpan));
		}
		#endregion
	}
	#endregion

	#region ErgometerStage class
	/// <summary>
	/// One ergometer stage: a power level in watts held as short, and a duration.
	/// </summary>
	[Serializable]
	internal class ErgometerStage : ISerializable
	{
		private const int ErgometerStageVERSION = 1;
		private int m_Version;
		private short m_Watts;
		private TimeSpan m_Duration;

		#region Constructor
		public ErgometerStage()
		{
			m_Version = ErgometerStage.ErgometerStageVERSION;
			m_Watts = 0;
			m_Duration = new TimeSpan(0);
		}

		public ErgometerStage(short Watts, TimeSpan Duration)
		{
			m_Version = ErgometerStage.ErgometerStageVERSION;
			m_Watts = Watts;
			m_Duration = Duration;
		}
		#endregion

		private ErgometerStage(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt32("m_Version");
			// GetInt16 matches the short value written in GetObjectData.
			m_Watts = info.GetInt16("m_Watts");
			m_Duration = (TimeSpan) info.GetValue("m_Duration", typeof(TimeSpan));
		}

		public short Watts
		{
			get
			{
				return m_Watts;
			}
			set
			{
				m_Watts = value;
			}
		}

		public TimeSpan Duration
		{
			get
			{
				return m_Duration;
			}
			set
			{
				m_Duration = value;
			}
		}

		#region/* ISerializable Interface extensions */ 
		public void GetObjectData( SerializationInfo info, StreamingContext context )
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("m_Watts", m_Watts);
			info.AddValue("m_Duration", m_Duration, typeof(TimeSpan));
		}
		#endregion
	}
	#endregion

	#region PharmacologicalStage class
	/// <summary>
	/// One pharmacological stage: a dose, in the units given by the protocol (mcg/kg/min for the
	/// Dobutamine default), and a duration.
	/// </summary>
	[Serializable]
	internal class PharmacologicalStage : ISerializable
	{
		private const int PharmacologicalStageVERSION = 1;
		private int m_Version;
		private double m_Dose;
		private TimeSpan m_Duration;

		#region Constructor
		public PharmacologicalStage()
		{
			m_Version = PharmacologicalStage.PharmacologicalStageVERSION;
			m_Dose = 0;
			m_Duration = new TimeSpan(0);
		}

		public PharmacologicalStage(double Dose, TimeSpan Duration)
		{
			m_Version = PharmacologicalStage.PharmacologicalStageVERSION;
			m_Dose = Dose;
			m_Duration = Duration;
		}
		#endregion

		/// <summary>
		/// Reads the same three keys that GetObjectData writes.
		/// </summary>
		private PharmacologicalStage(SerializationInfo info, StreamingContext context)
		{
			m_Version = info.GetInt32("m_Version");
			m_Dose = info.GetDouble("m_Dose");
			m_Duration = (TimeSpan) info.GetValue("m_Duration", typeof(TimeSpan));
		}

		public double Dose
		{
			get
			{
				return m_Dose;
			}
			set
			{
				m_Dose = value;
			}
		}

		public TimeSpan Duration
		{
			get
			{
				return m_Duration;
			}
			set
			{
				m_Duration = value;
			}
		}

		#region/* ISerializable Interface extensions */ 
		public void GetObjectData( SerializationInfo info, StreamingContext context )
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("m_Dose", m_Dose);
			info.AddValue("m_Duration", m_Duration, typeof(TimeSpan));
		}
		#endregion
	}
	#endregion
}
