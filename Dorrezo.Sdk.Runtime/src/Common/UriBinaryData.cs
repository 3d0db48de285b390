using System;
using System.IO;
using System.Net;
using System.Web.Services.Protocols;
using System.Xml.Serialization;
using Dorrezo.Sdk.Runtime.Services.Internal;
using Dorrezo.Sdk.Runtime;

namespace Dorrezo.Sdk.Common
{
	/// <summary>	
	/// Binary data belonging to an DorrezoArtifact. The UriBinaryData type is used to address the data by using an Uri (http, https, file) and only internal references are stored in the DorrezoArtifact.
	/// </summary>
	[Serializable]
	public class UriBinaryData : BinaryData
	{
		/// <summary>
		/// Stream data contained
		/// </summary>
		/// <returns></returns>
		public override Stream GetDataStream()
		{
			return this.AttachStream();
		}

		/// <summary>
		/// This method attaches the binary element of the artifact by
		/// following the uri and returning a stream to access it.
		/// </summary>
		/// <returns>Stream to access element content</returns>
		protected virtual Stream AttachStream()
		{
			// A missing Uri fails with a runtime error code, not with the exception
			// WebRequest.Create would raise.
			if (this.Uri == null)
			{
				throw new CommunicationException(SR.Common_UriBinaryData_UriMustBeSet, RuntimeErrorCode.NetMissingRequiredParameters);
			}

			// The URI scheme picks the request type, so http, https and file URIs all go through
			// here.
			WebRequest request = WebRequest.Create(this.Uri);

			if (_Settings != null)
			{
				if (_Settings.Proxy != null)
				{
					request.Proxy = _Settings.Proxy;
				}
				if (_Settings.Credential != null)
				{
					request.Credentials = _Settings.Credential;
				}

				// Client certificates apply only to HTTP requests; other schemes quietly ignore
				// them.
				if (_Settings.ClientCertificate != null && _Settings.ClientCertificate.Content != null)
				{
					HttpWebRequest httpWebRequest = request as HttpWebRequest;
					if (httpWebRequest != null && httpWebRequest.ClientCertificates != null)
					{
						httpWebRequest.ClientCertificates.Add(_Settings.ClientCertificate.Content);
					}
				}
			}

			// The response object is not kept; the caller must close the returned stream, which
			// releases the connection.
			WebResponse response = request.GetResponse();

			return response.GetResponseStream();
		}

		/// <summary>
		/// Settings to use when connecting.
		/// </summary>
		[XmlIgnore]
		public virtual ConnectionSettings Settings
		{
			get
			{
				return _Settings;
			}
			set
			{
				_Settings = value;
			}
		}
		/// <summary>
		/// Gets or sets the URI that links to the BinaryData resource.
		/// </summary>
		[XmlIgnore]
		public virtual System.Uri Uri
		{
			get
			{
				return _Uri;
			}
			set
			{
				_Uri = value;
			}
		}

		#region private fields
		private Uri _Uri;
		private ConnectionSettings _Settings;
		#endregion

		/// <summary>
		/// Returns the data as bytearray.
		/// </summary>
		public override byte[] GetBytes()
		{
			// Stays empty only if reading the stream throws, which then propagates.
			byte[] data = new byte[0];
			
			Stream stream = this.AttachStream();

			try
			{
				data = BinaryDataHelper.ReadStream(stream);
			}
			finally
			{
				if (stream != null)
				{
					stream.Close();
				}
			}

			return data;
		}

		/// <summary>
		/// Writes the data to the specified file.
		/// </summary>
		public override void WriteToFile(string fullFileName)
		{
			Stream stream = this.AttachStream();

			try
			{
				BinaryDataHelper.WriteStreamToFile(stream, fullFileName);
			}
			finally
			{
				if (stream != null)
				{
					stream.Close();
				}
			}
		}
	}
}
