using System;
using System.Collections.ObjectModel;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Data.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// A patient holds one name, one address and one gender code, along with collections of
	/// identifiers and phone numbers.
	/// </summary>
	[Serializable()]
	public sealed class Patient
	{
		public Patient()
		{
			// Set the CodeSystemId
			if(null == _Gender)
			{
				_Gender = new CodedValue();
			}
			_Gender.Identifier = _VocIdGender;
		}

        /// <summary>
        /// These collections are read-only references that are created once and never null, so
        /// callers add items to them and cannot replace them.
        /// </summary>
        private readonly Collection<PatientIdentifier> _Identifications = new Collection<PatientIdentifier>();

        public Collection<PatientIdentifier> Identifications
        {
            get { return _Identifications; }
        }

		private PersonName _Name;

		public PersonName Name
		{
			get
			{
				return _Name;
			}
			set
			{
				_Name = value;
			}
		}
		
		private CodedValue _Gender;
		public CodedValue Gender
		{
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _Gender)
				{
					// Set the CodeSystemId
					_Gender.Identifier = _VocIdGender;
				}
				return _Gender;
			}
			set
			{
				// Assigning null clears the gender; the getter then returns null and does not
				// bring back a default code.
				_Gender = value;
				if (null != value)
				{
					// Set the CodeSystemId
					_Gender.Identifier = _VocIdGender;
				}
			}
		}

		private PartialDate _DateOfBirth;

		public PartialDate DateOfBirth
		{
			get
			{
				return _DateOfBirth;
			}
			set
			{
				_DateOfBirth = value;
			}
		}
		
		private Address _Address;

        /// <summary>
        /// Note that only a single address is supported on a Patient.
        /// </summary>
		public Address Address
		{
			get
			{
				return _Address;
			}
			set
			{
				_Address = value;
			}
		}
		
		private string _Email;

		public string Email
		{
			get
			{
				return _Email;
			}
			set
			{
				_Email = value;
			}
		}
		
		private readonly Collection<PhoneNumber> _PhoneNumbers = new Collection<PhoneNumber>();

		public Collection<PhoneNumber> PhoneNumbers
		{
			get { return _PhoneNumbers; }
		}
		
		// Code identifiers for vocabularies found on this type
        private static readonly SureScriptsCodeIdentifier _VocIdGender = new SureScriptsCodeIdentifier(@"ssc", @"SSC-PATIENT-GENDER");
	}
}
