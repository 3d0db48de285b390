using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	[Serializable()]
	public sealed class ProviderIdentifier
	{
		/// <summary>
		/// The identifier type starts bound to the provider id vocabulary, while the value is free
		/// text.
		/// </summary>
		public ProviderIdentifier()
		{
			// Set the CodeSystemId
			if(null == _IdentifierType)
			{
				_IdentifierType = new CodedValue();
			}
			_IdentifierType.Identifier = _VocIdIdentifierType;
		}
		
		private CodedValue _IdentifierType;
		public CodedValue IdentifierType
		{
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _IdentifierType)
				{
					// Set the CodeSystemId
					_IdentifierType.Identifier = _VocIdIdentifierType;
				}
				return _IdentifierType;
			}
			set
			{
				// A null type clears the field, and it stays null when read.
				_IdentifierType = value;
				if (null != value)
				{
					// Set the CodeSystemId
					_IdentifierType.Identifier = _VocIdIdentifierType;
				}
			}
		}
		
		private string _Value;

		public string Value
		{
			get
			{
				return _Value;
			}
			set
			{
				_Value = value;
			}
		}
		
		// Code identifiers for vocabularies found on this type
        private static readonly SureScriptsCodeIdentifier _VocIdIdentifierType = new SureScriptsCodeIdentifier(@"ssc", @"SSC-PROVIDER-ID");
	}
}
