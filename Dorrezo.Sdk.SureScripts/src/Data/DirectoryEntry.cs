/*
 * Abstract base for directory entries that carries only the administrative DirectoryInformation.
 * Information is null until assigned, and derived entries add their own data.
 */
using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	[Serializable()]
	public abstract class DirectoryEntry
	{
		public DirectoryEntry()
		{
		}
		
		private DirectoryInformation _Information;

        /// <summary>
        /// Administrative directory information data
        /// </summary>
		public DirectoryInformation Information
		{
			get
			{
				return _Information;
			}
			set
			{
				_Information = value;
			}
		}
	}
}
