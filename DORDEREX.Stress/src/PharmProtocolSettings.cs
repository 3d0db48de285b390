/*
 * Extends ProtocolSettings with medication text and dose-unit text, and every constructor marks
 * the protocol as PharmacologicalProtocol. Serialization chains to the base class: the base
 * constructor reads, and base GetObjectData writes, the shared fields first. This class then adds
 * its own three keys to the same SerializationInfo.
 */
using System;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
	//================================================================================
	//================================================================================
	[Serializable]
	internal class PharmProtocolSettings : ProtocolSettings, ISerializable
	{
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private const int PharmProtocolSettingsVERSION = 1;
		/// <summary>
		/// Kept separate from the base class's own m_Version field, which is private to that class.
		/// </summary>
		private int m_Version;
		private string m_strMedication;
		private string m_strDoseUnits;

		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public PharmProtocolSettings()
		{
			m_Version = PharmProtocolSettingsVERSION;
			m_strMedication = "";
			m_strDoseUnits = "";
			// The base parameterless constructor has already set TreadmillProtocol, so the type is
			// overwritten here.
			ProtocolType = ProtocolType.PharmacologicalProtocol;
		}
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		public PharmProtocolSettings(string strName, string strMedication, string strDoseUnits, bool Default)
		{
			m_Version = PharmProtocolSettingsVERSION;
			Name = strName;
			m_strMedication = strMedication;
			m_strDoseUnits = strDoseUnits;
			ProtocolType = ProtocolType.PharmacologicalProtocol;
			// m_IsDefault is protected in the base class, so it is set directly; Stages stays the
			// empty list the base constructor created.
			m_IsDefault = Default;
		}
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private PharmProtocolSettings(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
			// The base constructor has already run and read its own keys; this version comes from
			// a key separate from the base "m_Version".
			m_Version = info.GetInt32("m_PharmVersion");
			m_strMedication = info.GetString("m_strMedication");
			m_strDoseUnits = info.GetString("m_strDoseUnits");
		}
		// --------------------------------------------
		// --------------------------------------------
		public string Medication
		{
			get
			{
				return m_strMedication;
			}
			set
			{
				m_strMedication = value;
			}
		}
		// --------------------------------------------
		// --------------------------------------------
		public string DoseUnits
		{
			get
			{
				return m_strDoseUnits;
			}
			set
			{
				m_strDoseUnits = value;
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
			// Base keys are added first. The "m_PharmVersion" name keeps this key apart from the
			// base "m_Version", since AddValue throws SerializationException on a duplicate name.
			base.GetObjectData(info, context);
			info.AddValue("m_PharmVersion", m_Version);
			info.AddValue("m_strMedication", m_strMedication);
			info.AddValue("m_strDoseUnits", m_strDoseUnits);
		}
	}
}
