using System;
namespace Galrano.Rosetta.ImmunizationService.Classes
{
	/// <summary>
	/// Summary description for BaseTransport.
	/// </summary>
	public abstract class BaseTransport
	{
		/// <summary>
		/// Constants representing the values used in the serviceSetup registration for 
		/// transport
		/// </summary>
		private const int PA = 1;
		private const int NYC = 2;

		private string m_UID;
		private string m_pwd;
		private string m_url;

		/// <summary>
		/// UserID property
		/// </summary>
		public string UserID
		{
			get
			{
				return m_UID;
			}
			set
			{
				m_UID = value;
			}
		}

		/// <summary>
		/// Password property
		/// </summary>
		public string Password
		{
			get
			{
				return m_pwd;
			}
			set
			{
				m_pwd = value;
			}
		}

		/// <summary>
		/// URL property
		/// </summary>
		public string Url
		{
			get
			{
				return m_url;
			}
			set
			{
				m_url = value;
			}
		}

		/// <summary>
		/// Send function performs the actual transport of data
		/// </summary>
		public virtual string Send(string message)
		{
			// This must be overridden by derived classes that implement
			// specific protocol and transmission method
			throw(new System.NotImplementedException());
		}

		/// <summary>
		/// Create the appropriate transport object, prepopulate it
		/// with user and URL and return the object
		/// </summary>
		public static BaseTransport CreateTransport(int registryID, string userID, string password, string url)
		{
			BaseTransport transport = null;

            switch (ImmunizationManager.registrySettings.AgentTransportType)
            {
                case GalraNo.Interfaces.ImmServiceAdmin.ConfigData.Configuration.TransportType.HTTP:
                    transport = new HTTPTransport(userID, password, url, string.Empty);
                    break;

                case GalraNo.Interfaces.ImmServiceAdmin.ConfigData.Configuration.TransportType.Webservice:
                    transport = new WebServiceTransport(userID, password, url, ImmunizationManager.registrySettings.IdentityKey);
                    break;

                case GalraNo.Interfaces.ImmServiceAdmin.ConfigData.Configuration.TransportType.Unknown:
                    transport = null;
                    break;
            }

			return transport;
		}
	}
}
