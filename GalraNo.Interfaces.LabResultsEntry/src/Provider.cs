/*
 * Holds a provider's id and name parts as strings, read and written through a string indexer keyed
 * by upper-case names, where PROVIDER_ID can also be set. Reading an unknown key throws, and
 * setting one does nothing. A Guid id is stored in its 36-character text form.
 */
using System;

namespace GalraNo.Interfaces.LabResultsEntry
{
	public class Provider
	{
		private string		m_ProviderID	= "";
		private string		m_LastName		= "";
		private string		m_FirstName		= "";
		private string		m_MiddleName	= "";

		public Provider(string ProviderID)
		{
			m_ProviderID = ProviderID;
		}
		public Provider(Guid ProviderID)
		{
			m_ProviderID = ProviderID.ToString();
		}
		public string this[ string prop]
		{
			get
			{
				switch (prop)
				{
					case "PROVIDER_ID" :
						return m_ProviderID; 
					case "LAST_NAME" :
						return m_LastName;
					case "FIRST_NAME" :
						return m_FirstName;
					case "MIDDLE_NAME" :
						return m_MiddleName;
				}

				throw new Exception(string.Format("{0} is unknown property.", prop));
			}
			set
			{
				switch (prop)
				{
					case "PROVIDER_ID" :
						m_ProviderID = value;
						break;
					case "LAST_NAME" :
						m_LastName = Convert.ToString(value);
						break;
					case "FIRST_NAME" :
						m_FirstName = Convert.ToString(value);
						break;
					case "MIDDLE_NAME" :
						m_MiddleName = Convert.ToString(value);
						break;
				}
			}
		}
	}
}
