using System;
using System.Xml.Serialization;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// A phone number used in the context of pharmacy contact numbers
	/// </summary>
	[Serializable()]
	public sealed class PhoneNumber
	{
		/// <summary>
		/// We hide the fact that the coded value is always an SSC code from the caller. 
		/// </summary>
		private static SureScriptsCodeIdentifier _VocIdQualifier = new SureScriptsCodeIdentifier("ssc", "SSC-PHONENUMBER-QUALIFIER");

		private string _Number;
		private CodedValue _Qualifier;

		/// <summary>
		/// Initializes a new instance of the PhoneNumber class
		/// </summary>
		public PhoneNumber()
		{
			// The field is always null at this point, so every new PhoneNumber gets its own
			// qualifier already bound to the SSC phone qualifier vocabulary.
			if (_Qualifier == null)
			{
				_Qualifier = new CodedValue();
			}

			_Qualifier.Identifier = _VocIdQualifier;
		}

		public string Number
		{
			get { return _Number; }
			set { _Number = value; }
		}

		public CodedValue Qualifier
		{
			get
			{
				if (_Qualifier != null)
				{
					_Qualifier.Identifier = _VocIdQualifier;
				}

				return _Qualifier;
			}
			set
			{
				// Stores the caller's instance and rewrites its identifier; a null value is kept
				// and later returned as null.
				_Qualifier = value;

				if (value != null)
				{
					_Qualifier.Identifier = _VocIdQualifier;
				}
			}
		}
	}
}
