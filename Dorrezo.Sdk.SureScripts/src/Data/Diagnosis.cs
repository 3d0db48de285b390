/*
 * Holds one diagnosis entry: a primary and a secondary diagnosis value as plain strings, plus
 * three coded qualifiers. Each qualifier is a CodedValue whose Identifier is pinned to a fixed
 * vocabulary identifier with the "ssc" root. The constructor, the setters and the getters all
 * write that identifier again, so any other Identifier a caller puts on the object is replaced the
 * next time the property is read or assigned. The two value strings carry no vocabulary and are
 * stored as given.
 */
using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	[Serializable()]
	public sealed class Diagnosis
	{
		/// <summary>
		/// Each of the three qualifiers starts as a new CodedValue that already carries its
		/// vocabulary identifier, so a fresh Diagnosis reads non-null qualifiers until a caller
		/// assigns null.
		/// </summary>
		public Diagnosis()
		{
			// Set the CodeSystemId
			if(null == _ClinicalInformationQualifier)
			{
				_ClinicalInformationQualifier = new CodedValue();
			}
			_ClinicalInformationQualifier.Identifier = _VocIdClinicalInformationQualifier;
			// Set the CodeSystemId
			if(null == _PrimaryDiagnosisQualifier)
			{
				_PrimaryDiagnosisQualifier = new CodedValue();
			}
			_PrimaryDiagnosisQualifier.Identifier = _VocIdPrimaryDiagnosisQualifier;
			// Set the CodeSystemId
			if(null == _SecondaryDiagnosisQualifier)
			{
				_SecondaryDiagnosisQualifier = new CodedValue();
			}
			_SecondaryDiagnosisQualifier.Identifier = _VocIdSecondaryDiagnosisQualifier;
		}
		
		private CodedValue _ClinicalInformationQualifier;
		public CodedValue ClinicalInformationQualifier
		{
			// The identifier is written before returning, so reading the property undoes any
			// change made to Identifier on the held object. A null field is returned as null and
			// is not recreated.
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _ClinicalInformationQualifier)
				{
					// Set the CodeSystemId
					_ClinicalInformationQualifier.Identifier = _VocIdClinicalInformationQualifier;
				}
				return _ClinicalInformationQualifier;
			}
			set
			{
				_ClinicalInformationQualifier = value;
				// A null assignment is stored as null. A non-null value is modified in place, so
				// the caller's own CodedValue instance also carries this vocabulary identifier
				// afterwards.
				if (null != value)
				{
					// Set the CodeSystemId
					_ClinicalInformationQualifier.Identifier = _VocIdClinicalInformationQualifier;
				}
			}
		}
		
		private CodedValue _PrimaryDiagnosisQualifier;
		public CodedValue PrimaryDiagnosisQualifier
		{
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _PrimaryDiagnosisQualifier)
				{
					// Set the CodeSystemId
					_PrimaryDiagnosisQualifier.Identifier = _VocIdPrimaryDiagnosisQualifier;
				}
				return _PrimaryDiagnosisQualifier;
			}
			set
			{
				_PrimaryDiagnosisQualifier = value;
				if (null != value)
				{
					// Set the CodeSystemId
					_PrimaryDiagnosisQualifier.Identifier = _VocIdPrimaryDiagnosisQualifier;
				}
			}
		}
		
		private CodedValue _SecondaryDiagnosisQualifier;
		public CodedValue SecondaryDiagnosisQualifier
		{
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _SecondaryDiagnosisQualifier)
				{
					// Set the CodeSystemId
					_SecondaryDiagnosisQualifier.Identifier = _VocIdSecondaryDiagnosisQualifier;
				}
				return _SecondaryDiagnosisQualifier;
			}
			set
			{
				_SecondaryDiagnosisQualifier = value;
				if (null != value)
				{
					// Set the CodeSystemId
					_SecondaryDiagnosisQualifier.Identifier = _VocIdSecondaryDiagnosisQualifier;
				}
			}
		}
		
		private string _PrimaryDiagnosisValue;

		public string PrimaryDiagnosisValue
		{
			get
			{
				return _PrimaryDiagnosisValue;
			}
			set
			{
				_PrimaryDiagnosisValue = value;
			}
		}
		
		private string _SecondaryDiagnosisValue;

		public string SecondaryDiagnosisValue
		{
			get
			{
				return _SecondaryDiagnosisValue;
			}
			set
			{
				_SecondaryDiagnosisValue = value;
			}
		}
		
		// Code identifiers for vocabularies found on this type
        private static readonly SureScriptsCodeIdentifier _VocIdClinicalInformationQualifier = new SureScriptsCodeIdentifier(@"ssc", @"SSC-DIAGNOSIS-CLINICALINFORMATION");
        /// <summary>
        /// Static initializers run before any instance constructor, so these identifiers are ready
        /// for the constructor even though they are declared after it. Every Diagnosis shares these
        /// same identifier instances.
        /// </summary>
        private static readonly SureScriptsCodeIdentifier _VocIdPrimaryDiagnosisQualifier = new SureScriptsCodeIdentifier(@"ssc", @"SSC-DIAGNOSIS-PRIMARY-QUALIFIER");
        private static readonly SureScriptsCodeIdentifier _VocIdSecondaryDiagnosisQualifier = new SureScriptsCodeIdentifier(@"ssc", @"SSC-DIAGNOSIS-SECONDARY-QUALIFIER");
	}
}
