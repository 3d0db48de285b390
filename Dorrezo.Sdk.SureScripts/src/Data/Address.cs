using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Data.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// Address type
	/// </summary>
	[Serializable()]
	public sealed class Address
	{
		/// <summary>
		/// The state is the only coded part of an address; the lines, city and zip code are stored
		/// as they are given, with no checks.
		/// </summary>
		public Address()
		{
			// Set the CodeSystemId
			if(null == _State)
			{
				_State = new CodedValue();
			}
			// A new address always carries a state code holder that is bound to the state
			// vocabulary.
			_State.Identifier = _VocIdState;
		}
		
		private string _Line1;

		public string Line1
		{
			get
			{
				return _Line1;
			}
			set
			{
				_Line1 = value;
			}
		}
		
		private string _Line2;

		public string Line2
		{
			get
			{
				return _Line2;
			}
			set
			{
				_Line2 = value;
			}
		}

		private string _City;

		public string City
		{
			get
			{
				return _City;
			}
			set
			{
				_City = value;
			}
		}
		
		private CodedValue _State;
		public CodedValue State
		{
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _State)
				{
					// Set the CodeSystemId
					_State.Identifier = _VocIdState;
				}
				return _State;
			}
			set
			{
				_State = value;
				if (null != value)
				{
					// Set the CodeSystemId
					_State.Identifier = _VocIdState;
				}
			}
		}
		
		private string _ZipCode;

		public string ZipCode
		{
			get
			{
				return _ZipCode;
			}
			set
			{
				_ZipCode = value;
			}
		}
		
		// Code identifiers for vocabularies found on this type
        private static readonly SureScriptsCodeIdentifier _VocIdState = new SureScriptsCodeIdentifier(@"ssc", @"SSC-ADDRESS-STATE");
	}
}
