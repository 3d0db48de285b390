/*
 * Describes a ramp treadmill protocol on top of ProtocolSettings: a warm-up with its own duration,
 * speed and grade, a main duration and speed, and whether the speed stays fixed. Each constructor
 * sets ProtocolType to RampTreadmillProtocol after the base constructor has set its own value.
 * Serialization chains to the base class, which writes and reads the shared keys first. This class
 * then adds seven keys, with its version under "m_RampVersion" so it doesn't clash with the base
 * "m_Version" in the same SerializationInfo.
 */
using System;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
	//================================================================================
	//================================================================================
	[Serializable]
	internal class RampSettings : ProtocolSettings, ISerializable
	{
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private const int RampSettingsVERSION = 1;
		/// <summary>
		/// Only version 1 exists, so the deserializing constructor has no branches and every key
		/// below must be present in stored data.
		/// </summary>
		int m_Version;
		System.TimeSpan m_WarmUpDuration;
		double m_WarmUpSpeedInMph;
		double m_WarmUpGrade;
		System.TimeSpan m_Duration;
		double m_SpeedInMph;
		bool m_UseFixedSpeed;

		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public RampSettings()
		{
			m_Version = RampSettingsVERSION;
			m_WarmUpDuration = new TimeSpan(0);
			// Warm-up speed defaults to 1.0 at grade 0, while the main speed and both durations
			// start at zero.
			m_WarmUpSpeedInMph = 1.0;
			m_WarmUpGrade = 0.0;
			m_Duration = new TimeSpan(0);
			m_SpeedInMph = 0.0;
			// Fixed speed is on by default.
			m_UseFixedSpeed = true;
			ProtocolType = ProtocolType.RampTreadmillProtocol;
		}
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public RampSettings(string strName, TimeSpan WarmUpDuration, double WarmUpSpeedInMph,
			double WarmUpGrade, TimeSpan Duration, double SpeedInMph, bool UseFixedSpeed, bool IsDefault)
		{
			m_Version = RampSettingsVERSION;
			// Set through the base property; the base parameterless constructor has already
			// created an empty stage list and left ramp off.
			Name = strName;

			m_WarmUpDuration = WarmUpDuration;
			m_WarmUpSpeedInMph = WarmUpSpeedInMph;
			m_WarmUpGrade = WarmUpGrade;
			m_Duration = Duration;
			m_SpeedInMph = SpeedInMph;
			m_UseFixedSpeed = UseFixedSpeed;
			// Set directly because m_IsDefault is protected in the base class.
			m_IsDefault = IsDefault;
			ProtocolType = ProtocolType.RampTreadmillProtocol;
		}
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		protected RampSettings(SerializationInfo info, StreamingContext context) : base(info, context)
		{
			// The base constructor has already read its own keys, including its version, before
			// this body runs.
			m_Version = info.GetInt32("m_RampVersion");
			m_WarmUpDuration = (TimeSpan)info.GetValue("m_WarmUpDuration", typeof(TimeSpan));
			m_WarmUpSpeedInMph = info.GetDouble("m_WarmUpSpeedInMph");
			m_WarmUpGrade = info.GetDouble("m_WarmUpGrade");
			m_Duration = (TimeSpan)info.GetValue("m_Duration", typeof(TimeSpan));
			m_SpeedInMph = info.GetDouble("m_SpeedInMph");
			m_UseFixedSpeed = info.GetBoolean("m_UseFixedSpeed");
		}
		// --------------------------------------------
		// --------------------------------------------
		public TimeSpan WarmUpDuration
		{
			get
			{
				return m_WarmUpDuration;
			}
			set
			{
				m_WarmUpDuration = value;
			}
		}
		// --------------------------------------------
		// --------------------------------------------
		public double WarmUpSpeedInMph
		{
			get
			{
				return m_WarmUpSpeedInMph;
			}
			set
			{
				m_WarmUpSpeedInMph = value;
			}
		}
		// --------------------------------------------
		// --------------------------------------------
		public double WarmUpGrade
		{
			get
			{
				return m_WarmUpGrade;
			}
			set
			{
				m_WarmUpGrade = value;
			}
		}
		// --------------------------------------------
		// --------------------------------------------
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
		// --------------------------------------------
		// --------------------------------------------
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
		// --------------------------------------------
		// --------------------------------------------
		public bool UseFixedSpeed
		{
			get
			{
				return m_UseFixedSpeed;
			}
			set
			{
				m_UseFixedSpeed = value;
			}
		}
		/// <summary>
		/// This member is called to serialize the contents of the
		/// member into a stream to the registry, file or wherever
		/// </summary>
		/// <param name="info"></param>
		/// <param name="context"></param>
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			base.GetObjectData(info, context);
			// The version is written as held rather than reset from the constant.
			info.AddValue("m_RampVersion", m_Version);
			// The TimeSpan is boxed with its declared type so the matching GetValue casts in the
			// constructor succeed.
			info.AddValue("m_WarmUpDuration", (object)(m_WarmUpDuration), typeof(System.TimeSpan));
			info.AddValue("m_WarmUpSpeedInMph", m_WarmUpSpeedInMph);
			info.AddValue("m_WarmUpGrade", m_WarmUpGrade);
			info.AddValue("m_Duration", (object)(m_Duration), typeof(System.TimeSpan));
			info.AddValue("m_SpeedInMph", m_SpeedInMph);
			info.AddValue("m_UseFixedSpeed", m_UseFixedSpeed);
		}
	}
}
