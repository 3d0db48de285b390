using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Data.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// Person name type
	/// </summary>
	[Serializable()]
	public sealed class PersonName
	{
		/// <summary>
		/// Every name part is an optional free-text string and starts null.
		/// </summary>
		public PersonName()
		{
		}
		
		private string _LastName;

        /// <summary>
        /// Last (family) name of the person.
        /// </summary>
		public string LastName
		{
			get
			{
				return _LastName;
			}
			set
			{
				_LastName = value;
			}
		}
		
		private string _FirstName;

        /// <summary>
        /// Full first (given) name
        /// </summary>
		public string FirstName
		{
			get
			{
				return _FirstName;
			}
			set
			{
				_FirstName = value;
			}
		}
		
		private string _Suffix;

        /// <summary>
        /// Name suffix, for example Jr.
        /// </summary>
		public string Suffix
		{
			get
			{
				return _Suffix;
			}
			set
			{
				_Suffix = value;
			}
		}
		
		private string _MiddleName;

        /// <summary>
        /// Full middle name
        /// </summary>
		public string MiddleName
		{
			get
			{
				return _MiddleName;
			}
			set
			{
				_MiddleName = value;
			}
		}
		
		private string _Prefix;

        /// <summary>
        /// Name prefix, for example Dr.
        /// </summary>
		public string Prefix
		{
			get
			{
				return _Prefix;
			}
			set
			{
				_Prefix = value;
			}
		}
	}
}
