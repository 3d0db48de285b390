using System;
using System.Collections;
using System.Collections.Generic;

namespace GalraNo.Interfaces.ImmServiceAdmin.ConfigData
{
	/// <summary>
	/// Summary description for RegistrySettingsHolder.
	/// </summary>
	public class RegistrySettingsHolder
	{
		Hashtable m_availableRegistries;
		//
		private string m_registryId = string.Empty;
		private string m_registryName = string.Empty;
		private string m_dbDsnString	= string.Empty;
		private string m_dbUserId = string.Empty ;
		private string m_dbPassword	= string.Empty;
		//
		private int	 m_sequenceInOptionsList = -1;

		/* HL7 Settings */
		private string m_interfaceUserID = string.Empty;
		private string m_versionID = string.Empty;
		private string m_sendingApplicationName = string.Empty;
		private string m_sendingFacilityName = string.Empty;
		private string m_receivingApplicationName = string.Empty;
		private string m_receivingfacilityName = string.Empty;
		private string m_processingID = string.Empty;
		private string m_limitedRequestQuantity = string.Empty;
		private string m_limitedRequestQuantityCode = string.Empty;
		private string m_limitedRequestQuantityText = string.Empty;
		private string m_whatDepartmentDataCodeText = string.Empty;
		private string m_whereSubjectFilter = string.Empty;
		private string m_providerIDOption = string.Empty;
		private string m_locationIDOption = string.Empty;
		private string m_encounterIDOption = string.Empty;
		private string m_patientIDTypeCodeOption = string.Empty;



		/* Agent Settings	*/
		private string m_transportType = string.Empty;

		/* HTTP Settings	*/
		private string m_url = string.Empty;
		private string m_httpVersion = string.Empty;
		private string m_httpSecurityProtocolType = string.Empty;
		private string m_identityKey = string.Empty;
		//
		/* Login Credencials for user */
		private IList<LoginInfo> m_loginInfos = new List<LoginInfo>();


		/// <summary>
		/// Initializes new settings instance holder for specified Registry Id.
		/// </summary>
		/// <param name="inputRegistryId">Registry ID. Empty string valid also</param>
		public RegistrySettingsHolder( string inputRegistryId)
		{
			m_registryId  = inputRegistryId;
		}

		private void LoadAvailableAgents()
		{
			foreach (DictionaryEntry de in m_availableRegistries )
			{
				this.m_registryId = de.Key.ToString();
				this.m_registryName = de.Value.ToString();
			}//foreach  
		}
		/// <summary>
		/// Gets ID of this registry
		/// </summary>
		public string RegistryId
		{
			get { return m_registryId;}
			set { m_registryId = value; }
		}

		/// <summary>
		/// Gets friendly name of this agent instance
		/// </summary>
		public string RegistryName
		{
			get { return m_registryName; }
			set { m_registryName = value;}
		}

		public Hashtable AvaialableRegistries
		{
			get { return m_availableRegistries;}
			set { m_availableRegistries = value; }
		}
		//
		/// <summary>
		/// Gets DB string (implicit DSN name, DB-name 
		/// </summary>
		public string DbDsnString
		{
			get { return m_dbDsnString;}
			set { m_dbDsnString = value;}
		}
		/// <summary>
		/// Gets DB username to access agent database 
		/// </summary>
		public string DbUserId
		{
			get { return m_dbUserId;}
			set { m_dbUserId = value;}
		}
		/// <summary>
		/// Gets DB password to access agent database
		/// </summary>
		public string DbPassword 
		{
			get { return m_dbPassword;}
			set { m_dbPassword = value;}
		}

		/// <summary>
		/// Gets sequence number of this agent in options HL7 messages list
		/// </summary>
		public int SequenceInOptionsList
		{
			get { return m_sequenceInOptionsList;}
			set { m_sequenceInOptionsList = value;}
		}

		/// <summary>
		/// Gets HL7 Interface ID User
		/// </summary>
		public string InterfaceUserID
		{
			get { return m_interfaceUserID;}
			set { m_interfaceUserID = value;}
		}

		/// <summary>
		/// Gets HL7 Sending application name
		/// </summary>
		public string SendingApplicationName
		{
			get 
			{
				return m_sendingApplicationName;
			}
			set 
			{
				if (value == "")
				{
					m_sendingApplicationName = "Galrano Rosetta";
				}
				else
				{
					m_sendingApplicationName = value;
				}// else

			}
		}

		/// <summary>
		/// Gets HL7 Sending Facility name
		/// </summary>
		public string SendingFacilityName
		{
			get { return m_sendingFacilityName; }
			set { m_sendingFacilityName = value; }
		}

		/// <summary>
		/// Gets HL7 Receiving Application name
		/// </summary>
		public string ReceivingApplicationName
		{
			get { return m_receivingApplicationName; }
			set { m_receivingApplicationName = value;}
		}

		/// <summary>
		/// Gets HL7 Receiving Facility name
		/// </summary>
		public string ReceivingFacilityName
		{
			get { return m_receivingfacilityName; }
			set { m_receivingfacilityName = value;}
		}

		/// <summary>
		/// Gets HL7 processing ID ( T -Test / P - Production data
		/// </summary>
		public string ProcessingID
		{
			get 
			{
				return m_processingID;
			}
			set 
			{ 
				if (value == "")
				{
					m_processingID = "T";
				}//if
				else
				{
					m_processingID = value;
				}//else
			}
		}
		/// <summary>
		/// Gets HL7 Version number ( 2.3.1 )
		/// </summary>
		public string VersionID
		{
			get { return m_versionID;}
			set { m_versionID = value;}
		}

		////////////////////////
		/// Query Settigs
		////////////////////////

		/// <summary>
		/// Gets default limited request quantity used in HL7 50 , 100 etc
		/// </summary>
		public string LimitedRequestQuantity
		{
			get { return m_limitedRequestQuantity;}
			set 
			{ 
				if (value == "")
				{
					m_limitedRequestQuantity = "1";
				}
				else
				{
					m_limitedRequestQuantity = value;
				}
			}
		}
		/// <summary>
		/// Gets CODE used to identidy quantity of RD(record Data) in some HL7 message
		/// </summary>
		public string LimitedRequestQuantityCode
		{
			get 
			{
				return m_limitedRequestQuantityCode;
			}
			set 
			{ 
				if (value == "")
				{ 
					m_limitedRequestQuantityCode = "RD";
				}
				else
				{
					m_limitedRequestQuantityCode = value;
				}
			}
		}//property

		/// <summary>
		/// Gets SHORTTEXT description of LimitedRequestQuantityCode field in HL7
		/// </summary>
		public string LimitedRequestQuantityText
		{
			get { return  m_limitedRequestQuantityText;}
			set 
			{ 
				if (value == "")
				{
					m_limitedRequestQuantityText = "Records";
				}
				else
				{
					m_limitedRequestQuantityText = value;
				}
			}
		}//property
		
		/// <summary>
		/// Gets TableID as string used in LimitedRequestQuantity HL7 field (see x-tablefile element in Rosetta)
		/// </summary>
		public string WhatDepartmentDataCodeText
		{
			get { return m_whatDepartmentDataCodeText; }
			set 
			{ 
					m_whatDepartmentDataCodeText = value;
			}
		}

		/// <summary>
		/// Gets WhereSubjectFilter HL7 fileld
		/// </summary>
		public string WhereSubjectFilter
		{
			get { return m_whereSubjectFilter; }
			set 
			{ 
				if (value == "")
				{
					m_whereSubjectFilter = "Galrano Rosetta";
				}
				else
				{
					m_whereSubjectFilter = value;
				}

			}
		}
		/// <summary>
		/// Gets read only HL7 messageControlId - creates id based on current timestamp
		/// </summary>
		public string MessageControlID
		{
			get 
			{
				uint ticks = (uint) DateTime.Now.Ticks;

				return ticks.ToString();
			}
		}
		//
		/// <summary>
		/// Gets Current user's ID
		/// </summary>
		public string ProviderIDOption
		{
			get { return m_providerIDOption;}
			set { m_providerIDOption = value;}
		}
		/// <summary>
		/// Gets current locationId
		/// </summary>
		public string LocationIDOption
		{
			get { return m_locationIDOption;}
			set { m_locationIDOption = value;}
		}
		//
		/// <summary>
		/// Gets current encounter Id
		/// </summary>
		public string EncounterIDOption
		{
			get { return m_encounterIDOption;}
			set {m_encounterIDOption = value;}
		}
		/// <summary>
		/// Gets current patient type code
		/// </summary>
		public string PatientIDTypeOption
		{
			get { return  m_patientIDTypeCodeOption;}
			set { m_patientIDTypeCodeOption = value;}
		}





		/// <summary>
		/// Gets / Sets agent settigs HTTP, Unknown
		/// </summary>
		public Configuration.TransportType AgentTransportType
		{
			get 
			{
				string trans = m_transportType;
			
				if (String.Compare(trans, "HTTP", true) == 0)
				{
					return  Configuration.TransportType.HTTP;
				}
				else if (string.Compare(trans, "WebService", true) ==0 ) // add for web service
				{
					return  Configuration.TransportType.Webservice;
				}
				else 
				{ 
					return  Configuration.TransportType.Unknown;
				}
			}
			set 
			{ 
				//
				if (value == Configuration.TransportType.HTTP)
				{
					m_transportType = "HTTP";	
				}

				else if (value == Configuration.TransportType.Webservice)
				{
					m_transportType = "WebService";	
				}

				else //Unknown
				{
					m_transportType =  "Unknown";
				}
			}
		}

		/// <summary>
		/// Gets / Sets agent transport site as string 
		/// </summary>
		public string AgentTransportSiteAsString
		{
			get { return m_transportType;}
			set { m_transportType = value;}
		}
	
		#region HTTP Transport Settings
		/// <summary>
		/// Gets / Sets URL for http transport agent
		/// </summary>
		public string UrlForRegistryLogin
		{
			get { return m_url; }
			set { m_url = value;}
		}
		/// <summary>
		/// Gets / Sets versiion for http transport agent 1.0/1.1
		/// </summary>
		public string HttpVersion
		{
			get 
			{
				return m_httpVersion;
			}//get

			set 
			{
				if (value == "")
				{
					m_httpVersion = "1.1";
				}
				else
				{
					m_httpVersion = value;
				}
			}
		}//property
		//
		/// <summary>
		/// Gets / Sets protocol version for http transport agent SSL3 / TLS
		/// </summary>
		public string HttpSecurityProtocolType
		{
			get
			{
				string retVal;
				if (String.Compare(m_httpSecurityProtocolType,"SSL3", true)	== 0)
				{
					retVal = m_httpSecurityProtocolType;
				}
				else
				{					
					retVal = "TLS";
				}
				return retVal;
			}

			set 
			{ 
				if (value == "")
				{
					m_httpSecurityProtocolType = "TLS";
				}
				else
				{	m_httpSecurityProtocolType = value;
					
				}
			}
		}
		#endregion
		//
		/// <summary>
		/// Gets / Sets identity key
		/// </summary>
		public string IdentityKey
		{
			get { return m_identityKey;}
			set { m_identityKey = value;}
		}//property

		/// <summary>
		/// Gets list of user login credentials for different locations 
		/// </summary>
		public IList<LoginInfo> LoginInfos
		{
			get 
			{
				return m_loginInfos;
			}
			set 
			{ 
				m_loginInfos = value;
			}
		}

		/// <summary>
		/// Gets login info for  particular location
		/// </summary>
		/// <param name="locationId"></param>
		/// <returns></returns>
		/// 
		public LoginInfo GetLoginInfoForSpecificLocation(Guid locationId)
		{
			LoginInfo li = new LoginInfo(locationId);

			string userID = string.Empty;
			string password = string.Empty;


			foreach (LoginInfo loginInfo in m_loginInfos)
			{
				//
				if (loginInfo.LocationID == locationId)
				{	//we found specific user credentials for this location
					li.UserId	= loginInfo.UserId;
					li.Password = loginInfo.Password;
					return li;
				}//if
				else if (loginInfo.LocationID == Guid.Empty)
				{	//we need to buffer it so we could use it if no more specific matches were found
					userID = loginInfo.UserId;
					password = loginInfo.Password;

				}//else
			}//foreach

			//if we got so far it means we did not find any specific location match
			//we will use user default credentials
			if (!string.IsNullOrEmpty(userID) )
			{
				li.UserId = userID;
				li.Password = password;
			}//if
			//
			return li;

		}//method

	
	}//class
}//namespace
