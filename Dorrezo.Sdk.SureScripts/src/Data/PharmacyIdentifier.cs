using System;
using System.Xml.Serialization;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// An identifier for a Pharmacy 
	/// </summary>	
	[Serializable()]
	public sealed class PharmacyIdentifier
	{
		/// <summary>
		/// We hide the fact that the coded value is always an SSC code from the caller. 
		/// </summary>
		private static SureScriptsCodeIdentifier _VocIdIdentifierType = new SureScriptsCodeIdentifier("ssc", "SSC-PHARMACY-ID");

		CodedValue _IdentifierType;
		string _Value;

		/// <summary>
		/// Initializes a new instance of the PharmacyIdentifier class
		/// </summary>
		public PharmacyIdentifier()
		{
			// The field is still null here, so a fresh CodedValue is always created before the
			// fixed SSC identifier is stamped on it.
			if (_IdentifierType == null)
			{
				_IdentifierType = new CodedValue();
			}

			_IdentifierType.Identifier = _VocIdIdentifierType;
		}

		/// <summary>
		/// The type of this identifier
		/// </summary>
		public CodedValue IdentifierType
		{
			get
			{
				if (_IdentifierType != null)
				{
					// The identifier is re-stamped on every read, so a caller who changed it
					// through the returned CodedValue sees it reset to the SSC pharmacy identifier
					// type.
					_IdentifierType.Identifier = _VocIdIdentifierType;
				}

				return _IdentifierType;
			}
			set
			{
				_IdentifierType = value;

				// Assigning null is allowed and leaves the type null; the getter then returns
				// null.
				if (value != null)
				{
					_IdentifierType.Identifier = _VocIdIdentifierType;
				}
			}
		}

		/// <summary>
		/// The string value of this identifier
		/// </summary>
		public string Value
		{
			get { return _Value; }
			set { _Value = value; }
		}
	}
}
