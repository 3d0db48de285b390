using ImageGear.Core;
using System.Collections.Generic;

namespace ImageGear.Formats.XMP.IPTC
{
	/// <summary>
	/// Defines a ImGearXMPContactInfo class which represents contact information.
	/// </summary>
	public class ImGearXMPContactInfo : ImGearXMPStructure
	{
		/// <summary>
		/// Same namespace as ImGearIPTC4XMPCoreMetadata, which stores this structure as
		/// CreatorContactInfo.
		/// </summary>
		internal const string NamespaceURI = "http://iptc.org/std/Iptc4xmpCore/1.0/xmlns/";
		internal const string DefaultNamespacePrefix = "Iptc4xmpCore";

		/// <summary>
		/// A null field means "absent". GetValues leaves it out of the output entirely rather than
		/// writing an empty string.
		/// </summary>
		private ImGearXMPString  m_contactCity;
		private ImGearXMPString  m_contactCountry;
		private ImGearXMPString  m_contactAddress;
		private ImGearXMPString  m_postalCode;
		private ImGearXMPString  m_region;
		private ImGearXMPString  m_mailto;
		private ImGearXMPString  m_phones;
		private ImGearXMPString  m_weburl;

        /// <summary>
        /// Constructor for ImGearXMPContactInfo class
        /// </summary>
        public ImGearXMPContactInfo()
        {
        }

		/// <summary>
		/// Gets or sets city for contact address.
		/// </summary>
		/// <value>The city for contact address.</value>
		public ImGearXMPString  CiAdrCity
		{
			get { return m_contactCity; }
			set { m_contactCity = value; }
		}

		/// <summary>
		/// Gets or sets country for contact address.
		/// </summary>
		/// <value>The country for contact address.</value>
		public ImGearXMPString CiAdrCtry
		{
			get { return m_contactCountry; }
			set { m_contactCountry = value;	}
		}

		/// <summary>
		/// Gets or sets street for contact address.
		/// </summary>
		/// <value>The street for contact address.</value>
		public ImGearXMPString CiAdrExtadr
		{
			get { return m_contactAddress; }
			set { m_contactAddress = value; }
		}

		/// <summary>
		/// Gets or sets the postal code for contact address.
		/// </summary>
		/// <value>The postal code for contact address.</value>
		public ImGearXMPString CiAdrPcode
		{
			get { return m_postalCode; }
			set { m_postalCode = value; }
		}

		/// <summary>
		/// Gets or sets state or region for contact address.
		/// </summary>
		/// <value>The state or region for contact address.</value>
		public ImGearXMPString  CiAdrRegion
		{
			get { return m_region; }
			set { m_region = value; }
		}

		/// <summary>
		/// Gets or sets email address for contact address.
		/// </summary>
		/// <value>The email address for contact address.</value>
		public ImGearXMPString  CiEmailWork
		{
			get { return m_mailto;}
			set { m_mailto = value;}
		}

		/// <summary>
		/// Gets or sets phome number for contact address.
		/// </summary>
		/// <value>The phome number for contact address.</value>
		public ImGearXMPString  CiTelWork
		{
			get { return m_phones; }
			set { m_phones = value; }
		}

		/// <summary>
		/// Gets or sets URI for contact address.
		/// </summary>
		/// <value>The URI for contact address.</value>
		public ImGearXMPString  CiURLWork
		{
			get {	return m_weburl; }
			set { m_weburl = value; }
			}

		#region Internal methods

		internal override void SetValueFromString(string structNamespaceURI)
		{
		}

		/// <summary>
		/// Used when reading from a tree. The base constructor receives the name/value pairs read
		/// from the structure.
		/// </summary>
		internal ImGearXMPContactInfo(NameAndValue[] arr)
			: base(arr)
		{
		}

		/// <summary>
		/// values must not be null. Names not listed below are skipped. If a name repeats, the last
		/// occurrence wins, and fields not named keep their current value.
		/// </summary>
		internal override void SetValues(NameAndValue[] values)
		{
			for (int i = 0; i < values.Length; i++)
			{
				// Each continue goes on to the next pair, so a matched case never falls into
				// another one.
				switch (values[i].Name)
				{
					case "CiAdrCity":
						m_contactCity = (ImGearXMPString .GetXMPString(values[i].Value));
						continue;
					case "CiAdrCtry":
						m_contactCountry = (ImGearXMPString .GetXMPString(values[i].Value));
						continue;
					case "CiAdrExtadr":
						m_contactAddress = (ImGearXMPString .GetXMPString(values[i].Value));
						continue;
					case "CiAdrPcode":
						m_postalCode = (ImGearXMPString .GetXMPString(values[i].Value));
						continue;
					case "CiAdrRegion":
						m_region = (ImGearXMPString .GetXMPString(values[i].Value));
						continue;
					case "CiEmailWork":
						m_mailto = (ImGearXMPString .GetXMPString(values[i].Value));
						continue;
					case "CiTelWork":
						m_phones = (ImGearXMPString .GetXMPString(values[i].Value));
						continue;
					case "CiURLWork":
						m_weburl = (ImGearXMPString .GetXMPString(values[i].Value));
						continue;
				}
			}
		}

		/// <summary>
		/// Pairs are emitted in a fixed order, one per non-null field, named exactly as the public
		/// properties. Each value is written through its ToString.
		/// </summary>
		internal override NameAndValue[] GetValues()
		{
			List<NameAndValue> list = new List<NameAndValue>();
			if (m_contactCity != null)
				list.Add(new NameAndValue("CiAdrCity", m_contactCity.Value.ToString()));
			if (m_contactCountry != null)
				list.Add(new NameAndValue("CiAdrCtry", m_contactCountry.Value.ToString()));
			if (m_contactAddress != null)
				list.Add(new NameAndValue("CiAdrExtadr", m_contactAddress.Value.ToString()));
			if (m_postalCode != null)
				list.Add(new NameAndValue("CiAdrPcode", m_postalCode.Value.ToString()));
			if (m_region != null)
				list.Add(new NameAndValue("CiAdrRegion", m_region.Value.ToString()));
			if (m_mailto != null)
				list.Add(new NameAndValue("CiEmailWork", m_mailto.Value.ToString()));
			if (m_phones != null)
				list.Add(new NameAndValue("CiTelWork", m_phones.Value.ToString()));
			if (m_weburl != null)
				list.Add(new NameAndValue("CiURLWork", m_weburl.Value.ToString()));
			// A structure with every field null yields null, not an empty array. Setting an empty
			// ImGearXMPContactInfo therefore passes the same null array to ToStructure as setting
			// null.
			if (list.Count > 0)
				return list.ToArray();
			return null;
		}
		#endregion
	}
}
