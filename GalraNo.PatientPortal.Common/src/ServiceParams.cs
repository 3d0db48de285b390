/*
 * Plain settable holder for a service's endpoint address, WCF binding, credential flag, username
 * and password.
 */
using System.ServiceModel.Channels;

namespace GalraNo.PatientPortal.Common
{
	public class ServiceParams
	{
		public bool RequireCredential { get; set; }
		public string ServiceEndpointAddress { get; set; }
		public string Username { get; set; }
		public string Password { get; set; }
		public Binding ServiceBinding { get; set; }
	}
}
