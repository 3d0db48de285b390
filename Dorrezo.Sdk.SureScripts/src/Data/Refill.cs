using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// The refill quantity is held as a string, so neither a count nor its range is checked here.
	/// </summary>
	[Serializable()]
	public sealed class Refill
	{
		public Refill()
		{
			// Set the CodeSystemId
			if(null == _Qualifier)
			{
				_Qualifier = new CodedValue();
			}
			// The qualifier always starts bound to the refill qualifier vocabulary.
			_Qualifier.Identifier = _VocIdQualifier;
		}
		
		private CodedValue _Qualifier;

		public CodedValue Qualifier
		{
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _Qualifier)
				{
					// Set the CodeSystemId
					_Qualifier.Identifier = _VocIdQualifier;
				}
				return _Qualifier;
			}
			set
			{
				_Qualifier = value;
				if (null != value)
				{
					// Set the CodeSystemId
					_Qualifier.Identifier = _VocIdQualifier;
				}
			}
		}
		
		private string _Quantity;

		public string Quantity
		{
			get
			{
				return _Quantity;
			}
			set
			{
				_Quantity = value;
			}
		}
		
		// Code identifiers for vocabularies found on this type
        private static readonly SureScriptsCodeIdentifier _VocIdQualifier = new SureScriptsCodeIdentifier(@"ssc", @"SSC-REFILL-QUALIFIER");
	}
}
