/*
 * Holds the transport options for a connection: a web proxy, network credentials and a client
 * certificate.
 */
using System;
using System.Xml.Serialization;
using System.Net;
namespace Dorrezo.Sdk.Common
{
	[Serializable()]
	public sealed class ConnectionSettings
	{
		private IWebProxy _Proxy;
		private ICredentials _Credential;
		private Certificate _ClientCertificate;

		/// <summary>
		/// XmlIgnore keeps the proxy and credentials out of XmlSerializer output; only the
		/// certificate is written.
		/// </summary>
		[XmlIgnore]
		public IWebProxy Proxy
		{
			get { return _Proxy; }
			set 
			{ 
				_Proxy = value; 
			}
		}

		[XmlIgnore]
		public ICredentials Credential
		{
			get 
			{ 
				return _Credential; 
			}
			set 
			{ 
				_Credential = value; 
			}
		}

		public Certificate ClientCertificate
		{
			get
			{
				return _ClientCertificate;
			}
			set
			{
				_ClientCertificate = value;
			}
		}
	}
}
