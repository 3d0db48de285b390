/*
 * Holds a postal address as six string fields that start empty and are read and written through a
 * string indexer keyed by upper-case names such as "STREET1" or "ZIP". Reading an unknown key
 * throws, while writing one is silently ignored, so a misspelled key on set leaves the address
 * unchanged.
 */
using System;

namespace GalraNo.Interfaces.LabResultsEntry
{
	public class Address
	{
		private string		m_Street1	= "";
		private string		m_Street2	= "";
		private string		m_City		= "";
		private string		m_State		= "";
		private string		m_Zip		= "";
		private string		m_Country	= "";

		public Address()
		{
		}

		public Address(string Street1, string Street2, string City, string State, string Zip, string Country)
		{
			m_Street1	= Street1;
			m_Street2	= Street2;
			m_City		= City;
			m_State		= State;
			m_Zip		= Zip;
			m_Country	= Country;
		}

		/// <summary>
		/// Keys are matched case-sensitively, so "City" or "zip" throws on read and is dropped on
		/// write.
		/// </summary>
		public string this[ string prop]
		{
			get
			{
				switch (prop)
				{
					case "STREET1" :
						return m_Street1;
					case "STREET2" :
						return m_Street2;
					case "CITY" :
						return m_City;
					case "STATE" :
						return m_State;
					case "ZIP" :
						return m_Zip;
					case "COUNTRY" :
						return m_Country;
				}

				throw new Exception(String.Format("{0} is unknown property.", prop));
			}
			set
			{
				switch (prop)
				{
					case "STREET1" :
						m_Street1 = value;
						break;
					case "STREET2" :
						m_Street2 = value;
						break;
					case "CITY" :
						m_City = value;
						break;
					case "STATE" :
						m_State = value;
						break;
					case "ZIP" :
						m_Zip = value;
						break;
					case "COUNTRY" :
						m_Country = value;
						break;
					default:
						break;
				}
			}
		}
	}
}
