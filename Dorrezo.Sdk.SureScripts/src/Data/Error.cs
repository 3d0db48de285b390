using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// Error data type.
	/// </summary>
	[Serializable()]
	public sealed class Error
	{
		/// <summary>
		/// Both error codes start non-null and are bound to separate vocabularies, so the returned
		/// code and the description code never share a code system.
		/// </summary>
		public Error()
		{
			// Set the CodeSystemId
			if(null == _ReturnedCode)
			{
				_ReturnedCode = new CodedValue();
			}
			_ReturnedCode.Identifier = _VocIdReturnedCode;
			// Set the CodeSystemId
			if(null == _DescriptionCode)
			{
				_DescriptionCode = new CodedValue();
			}
			_DescriptionCode.Identifier = _VocIdDescriptionCode;
		}
		
		private CodedValue _ReturnedCode;
		/// <summary>
		/// Error code returned to sender
		/// </summary>
		public CodedValue ReturnedCode
		{
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _ReturnedCode)
				{
					// Set the CodeSystemId
					_ReturnedCode.Identifier = _VocIdReturnedCode;
				}
				return _ReturnedCode;
			}
			set
			{
				// A code assigned from another error is rebound in place; because the object is
				// shared, the source's identifier changes too.
				_ReturnedCode = value;
				if (null != value)
				{
					// Set the CodeSystemId
					_ReturnedCode.Identifier = _VocIdReturnedCode;
				}
			}
		}
		
		private CodedValue _DescriptionCode;
		public CodedValue DescriptionCode
		{
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _DescriptionCode)
				{
					// Set the CodeSystemId
					_DescriptionCode.Identifier = _VocIdDescriptionCode;
				}
				return _DescriptionCode;
			}
			set
			{
				_DescriptionCode = value;
				if (null != value)
				{
					// Set the CodeSystemId
					_DescriptionCode.Identifier = _VocIdDescriptionCode;
				}
			}
		}
		
		// Code identifiers for vocabularies found on this type
        private static readonly SureScriptsCodeIdentifier _VocIdReturnedCode = new SureScriptsCodeIdentifier(@"ssc", @"SSC-ERROR");
        private static readonly SureScriptsCodeIdentifier _VocIdDescriptionCode = new SureScriptsCodeIdentifier(@"ssc", @"SSC-ERROR-DESCRIPTION");
	}
}
