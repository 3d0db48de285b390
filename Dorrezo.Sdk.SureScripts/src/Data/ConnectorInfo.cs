using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// Connector settings info type
	/// </summary>
	[Serializable()]
	public sealed class ConnectorInfo
	{
		/// <summary>
		/// Read-only connector settings; the parameterless form leaves all four values null.
		/// </summary>
		public ConnectorInfo()
		{
		}
		
		/// <summary>
		/// Connector initialize constructor.
		/// </summary>
		public ConnectorInfo(Dorrezo.Sdk.SureScripts.Data.Internal.IConnectorInfoInitialize initialize)
		{
			// A null initialize throws here; the values are copied once and cannot be changed
			// afterwards.
			_Version = initialize.Version;
			_Manufacturer = initialize.Manufacturer;
			_ConnectorUrl = initialize.ConnectorUrl;
			_WorkplaceId = initialize.WorkplaceId;
		}
		
		private string _Version;

        /// <summary>
        /// Version of the connector that is being used.
        /// </summary>
		public string Version
		{
			get
			{
				return _Version;
			}
		}
		
		private string _Manufacturer;

        /// <summary>
        /// Manufacturer name for the connector that is being used.
        /// </summary>
		public string Manufacturer
		{
			get
			{
				return _Manufacturer;
			}
		}
		
		private string _ConnectorUrl;

        /// <summary>
        /// URL that was specified when the connector was loaded.
        /// </summary>
		public string ConnectorUrl
		{
			get
			{
				return _ConnectorUrl;
			}
		}
		
		private string _WorkplaceId;

        /// <summary>
        /// Will contain the workplace id that was specified when the connector was loaded.
        /// </summary>
		public string WorkplaceId
		{
			get
			{
				return _WorkplaceId;
			}
		}
	}
}
