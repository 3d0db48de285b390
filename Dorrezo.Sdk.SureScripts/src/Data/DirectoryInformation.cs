/*
 * Plain holder of administrative directory data for one entry: portal ids, a fax portal name, two
 * ServiceLevelFlags values and an active time window. No property validates or normalizes its
 * value, and the string properties start null.
 */
using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	[Serializable()]
	public sealed class DirectoryInformation
	{
		public DirectoryInformation()
		{
		}
		
		private string _PortalId;

		public string PortalId
		{
			get
			{
				return _PortalId;
			}
			set
			{
				_PortalId = value;
			}
		}
		
		private string _BackupPortalId;

		public string BackupPortalId
		{
			get
			{
				return _BackupPortalId;
			}
			set
			{
				_BackupPortalId = value;
			}
		}
		
		private string _FaxPortalName;

		public string FaxPortalName
		{
			get
			{
				return _FaxPortalName;
			}
			set
			{
				_FaxPortalName = value;
			}
		}
		
		private ServiceLevelFlags _ServiceLevel;

		public ServiceLevelFlags ServiceLevel
		{
			get
			{
				return _ServiceLevel;
			}
			set
			{
				_ServiceLevel = value;
			}
		}
		
		private ServiceLevelFlags _DefaultLocationServiceLevel;

		public ServiceLevelFlags DefaultLocationServiceLevel
		{
			get
			{
				return _DefaultLocationServiceLevel;
			}
			set
			{
				_DefaultLocationServiceLevel = value;
			}
		}
		
		/// <summary>
		/// DateTime is a value type, so an unset ActiveStartTime or ActiveEndTime reads as
		/// DateTime.MinValue rather than null. Nothing here checks that the start comes before the
		/// end.
		/// </summary>
		private DateTime _ActiveStartTime;

		public DateTime ActiveStartTime
		{
			get
			{
				return _ActiveStartTime;
			}
			set
			{
				_ActiveStartTime = value;
			}
		}

		private DateTime _ActiveEndTime;

		public DateTime ActiveEndTime
		{
			get
			{
				return _ActiveEndTime;
			}
			set
			{
				_ActiveEndTime = value;
			}
		}
	}
}
