/*
 * Describes the recovery part of a profile: an optional timed phase, rhythm and prompt schedules,
 * cool-down duration, speed and grade, an end-strip flag, and how the treadmill stops, optionally
 * in gradual steps. Serialization is versioned: version 2 added PrintEndStrip, and version 3 added
 * AutoCoolDown, StopType and GradualStopSteps. The deserializing constructor fills in defaults for
 * keys an older version lacks. GetObjectData always writes version 3, so the next save stores the
 * full layout.
 */
using System;
using System.Runtime.Serialization;
using System.Collections.Generic;

namespace DORDEREX.Stress
{
	// Recovery Phase
	// -------------------------------------------------------
    // version with timed recovery included and timespans instead of stringification 
	[Serializable]
	internal class RecoveryPhase : ISerializable
	{
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private const int RecoveryPhaseVERSION = 3;
		private int m_Version;

        public bool TimedPhase;
		public System.TimeSpan PhaseDuration;
		/// <summary>
		/// These sub-objects are created fresh in the default constructor and restored from their
		/// own keys on load, each through its own serialization code.
		/// </summary>
		public RhythmSettings RhythmSettings;
		public BpSettings BpSettings;
		public bool EnableCoolDown;
        public bool AutoCoolDown;
		public System.TimeSpan CoolDownDuration;
		public double SpeedInMph;
		public double Grade;
        public bool PrintEndStrip;

        public TreadmillStopType StopType;
        public List<GradualStopStep> GradualStopSteps;
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public RecoveryPhase() 
		{
			m_Version = RecoveryPhaseVERSION;
            TimedPhase = false;
			PhaseDuration = new System.TimeSpan(0);
			RhythmSettings = new RhythmSettings();
			BpSettings = new BpSettings();
			EnableCoolDown = false;
            AutoCoolDown = true;
			// Cool-down starts at one minute, speed 1.0 and grade 0.
			CoolDownDuration = TimeSpan.FromMinutes( 1.0 );
			SpeedInMph = 1.0;
			Grade = 0.0;
            PrintEndStrip = false;
            StopType = TreadmillStopType.RegularStop;
            // This call also sets StopType again; the three default steps exist even while the
            // stop type is regular.
            InitGradualStop();
		}

        private void InitGradualStop()
        {
            StopType = TreadmillStopType.RegularStop;
            GradualStopSteps = new List<GradualStopStep>();
            // Three default steps are created, so a new object and data older than version 3 both
            // start with a list of three.
            for (int i = 0; i < 3; i++)
                GradualStopSteps.Add(new GradualStopStep());
        }

		// --------------------------------------------
		// serialization constructor
		// both the constructor and the member function need to be present
		// --------------------------------------------
		private RecoveryPhase( SerializationInfo info, StreamingContext context )
		{
			m_Version = info.GetInt32("m_Version");
            TimedPhase = info.GetBoolean("TimedPhase");
			PhaseDuration = (TimeSpan)info.GetValue("PhaseDuration", typeof(System.TimeSpan));
			RhythmSettings = (RhythmSettings)info.GetValue("RhythmSettings", typeof(RhythmSettings));
			BpSettings = (BpSettings)info.GetValue("BpSettings", typeof(BpSettings));
			EnableCoolDown = info.GetBoolean("EnableCoolDown");
			CoolDownDuration = (TimeSpan)info.GetValue("CoolDownDuration", typeof(System.TimeSpan));
			SpeedInMph = info.GetDouble("SpeedInMph");
			Grade = info.GetDouble("Grade");
            if (m_Version >= 2)
            {
                PrintEndStrip = info.GetBoolean("PrintEndStrip");
            }
            else
            {
                PrintEndStrip = false;
            }

            if(m_Version >= 3)
            {
                AutoCoolDown = info.GetBoolean("AutoCoolDown");
                StopType = (TreadmillStopType)info.GetValue("StopType", typeof(TreadmillStopType));
                // The restored list is taken as stored, so its count can differ from three.
                GradualStopSteps = (List<GradualStopStep>)info.GetValue("GradualStopSteps",typeof(List<GradualStopStep>));
            }
            else
            {
                // Older data gets AutoCoolDown false, unlike the true a new object gets.
                AutoCoolDown = false;
                StopType = TreadmillStopType.RegularStop;
                InitGradualStop();
            }
		}
		// --------------------------------------------
		// this routine is called to serialize the object
		// it will write out all the local member variable to the given file
		// or registry key
		// --------------------------------------------
		public void GetObjectData (SerializationInfo info, StreamingContext context)
		{
			m_Version = RecoveryPhaseVERSION;
			info.AddValue("m_Version", m_Version);
			info.AddValue("TimedPhase", TimedPhase);     
			info.AddValue("PhaseDuration", (object)(PhaseDuration), typeof(System.TimeSpan));
			info.AddValue("RhythmSettings", (object)(RhythmSettings), typeof(RhythmSettings));
			info.AddValue("BpSettings", (object)(BpSettings), typeof(BpSettings));
			info.AddValue("EnableCoolDown", EnableCoolDown);
			info.AddValue("CoolDownDuration", (object)(CoolDownDuration), typeof(System.TimeSpan));
			info.AddValue("SpeedInMph", SpeedInMph);
			info.AddValue("Grade", Grade);
            info.AddValue("PrintEndStrip", PrintEndStrip);
            info.AddValue("AutoCoolDown", AutoCoolDown);
            // The types come from the values themselves, so GradualStopSteps must be non-null here
            // or GetType throws NullReferenceException.
            info.AddValue("StopType", (object)StopType, StopType.GetType());
            info.AddValue("GradualStopSteps", (object)GradualStopSteps, GradualStopSteps.GetType());
		}
	}
}
