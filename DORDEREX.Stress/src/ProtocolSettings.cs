/*
 * Base class for protocol definitions: it carries a protocol type, a name, a stage list, a default
 * flag and a ramp flag, and serializes them under versioned keys. GetObjectData is virtual and the
 * deserializing constructor is protected, so PharmProtocolSettings and RampSettings chain to both
 * and add their own keys to the same SerializationInfo. Version 2 added m_RampThisProtocol; older
 * data loads with it set to false.
 */
using System;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
	//================================================================================
	//================================================================================
	[Serializable]
	internal class ProtocolSettings : ISerializable
	{
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private const int ProtocolSettingsVERSION = 2;

		private int m_Version;
		/// <summary>
		/// Derived parameterless constructors run this class's constructor first, which sets
		/// TreadmillProtocol; they overwrite it afterwards.
		/// </summary>
		private ProtocolType m_ProtocolType;
		private string m_strName;
		/// <summary>
		/// Created empty by each public constructor and replaced by the stored list on load;
		/// nothing in this class adds to it.
		/// </summary>
		private System.Collections.ArrayList m_Stages;
		/// <summary>
		/// Protected so derived constructors can set the default flag directly.
		/// </summary>
		protected bool m_IsDefault = false;
		private bool m_RampThisProtocol;

		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public ProtocolSettings()
		{
			m_Version = ProtocolSettingsVERSION;
			m_ProtocolType = ProtocolType.TreadmillProtocol;
			m_strName = "";
			m_Stages = new System.Collections.ArrayList();
			m_IsDefault = false;
			m_RampThisProtocol = false;
		}

		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public ProtocolSettings(ProtocolType Type, string strName, bool IsDefault)
		{
			m_Version = ProtocolSettingsVERSION;
			m_ProtocolType = Type;
			m_strName = strName;
			// Stages start empty and ramp starts off whatever arguments are passed.
			m_Stages = new System.Collections.ArrayList();
			m_IsDefault = IsDefault;
			m_RampThisProtocol = false;
		}

		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		protected ProtocolSettings(SerializationInfo info, StreamingContext context)
		{
			// Keys read here must match those GetObjectData writes. Derived classes store their
			// own versions under different names so the keys don't collide.
			m_Version = info.GetInt32("m_Version");
			m_ProtocolType = (ProtocolType)info.GetValue("m_ProtocolType", typeof(ProtocolType));
			m_strName = info.GetString("m_strName");
			m_Stages = (System.Collections.ArrayList)info.GetValue("m_Stages", typeof(System.Collections.ArrayList));
			m_IsDefault = info.GetBoolean("m_IsDefault");
			// This assignment is overwritten by the branch below in both cases.
			m_RampThisProtocol = false;

			// Version 1 data lacks the ramp key, so it is read only from version 2 on.
			if (m_Version >= 2)
			{
				m_RampThisProtocol = info.GetBoolean("m_RampThisProtocol");
			}
			else
			{
				m_RampThisProtocol = false;
			}
		}

		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public ProtocolType ProtocolType
		{
			get
			{
				return m_ProtocolType;
			}
			set
			{
				m_ProtocolType = value;
			}
		}
		// --------------------------------------------
		// --------------------------------------------
		public string Name
		{
			get
			{
				return m_strName;
			}
			set
			{
				m_strName = value;
			}
		}
		// --------------------------------------------
		// --------------------------------------------
		public bool IsDefault
		{
			get
			{
				return m_IsDefault;
			}
			set
			{
				m_IsDefault = value;
			}
		}

		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public System.Collections.ArrayList Stages
		{
			get
			{
				// Returns the live list rather than a copy, so changes made through it change the
				// object's stages and are saved with it.
				return m_Stages;
			}
		}
		// --------------------------------------------
		// --------------------------------------------
		public override string ToString()
		{
			// The protocol name is the text form of the object, so a null name yields null.
			return m_strName;
		}
		// --------------------------------------------
		//this controls whether or not, you want to 
		//enable ramp for this selected protocol
		// --------------------------------------------
		public bool RampThisProtocol
		{
			get
			{
				return m_RampThisProtocol;
			}
			set
			{
				m_RampThisProtocol = value;
			}
		}


		/// <summary>
		/// This member is called to serialize the contents of the
		/// member into a stream to the registry, file or wherever
		/// </summary>
		/// <param name="info"></param>
		/// <param name="context"></param>
		public virtual void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			// Writes the constant rather than m_Version, so saved data always claims version 2 and
			// always includes the ramp key.
			info.AddValue("m_Version", ProtocolSettingsVERSION);
			info.AddValue("m_ProtocolType", (object)(m_ProtocolType), typeof(ProtocolType));
			info.AddValue("m_strName", m_strName);
			info.AddValue("m_Stages", (object)(m_Stages), typeof(System.Collections.ArrayList));
			info.AddValue("m_IsDefault", m_IsDefault);
			info.AddValue("m_RampThisProtocol", m_RampThisProtocol);
		}
	}
}
