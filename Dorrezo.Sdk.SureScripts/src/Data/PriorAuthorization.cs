using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Data.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// A code holder: the qualifier is always bound to the authorization qualifier vocabulary,
	/// while the number itself is free text.
	/// </summary>
	[Serializable()]
	public sealed class PriorAuthorization
	{
		public PriorAuthorization()
		{
			// Set the CodeSystemId
			if(null == _Qualifier)
			{
				_Qualifier = new CodedValue();
			}
			// The constructor always leaves a non-null qualifier already bound to its vocabulary,
			// so callers can set a code without creating one first.
			_Qualifier.Identifier = _VocIdQualifier;
		}
		
		private CodedValue _Qualifier;
        /// <summary>
        /// The type of authorization number that is being cited.
        /// </summary>
		public CodedValue Qualifier
		{
			// Rebinding on every read puts the vocabulary identifier back even if a caller has
			// changed it on the shared instance.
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
				// A null value is stored as is and then stays null; the property is not recreated
				// on read.
				_Qualifier = value;
				if (null != value)
				{
					// Set the CodeSystemId
					_Qualifier.Identifier = _VocIdQualifier;
				}
			}
		}
		
		private string _Value;

        /// <summary>
        /// The authorization number itself.
        /// </summary>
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
        private static readonly SureScriptsCodeIdentifier _VocIdQualifier = new SureScriptsCodeIdentifier(@"ssc", @"SSC-AUTHORIZATION-QUALIFIER");
	}
}
