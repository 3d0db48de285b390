using System;
using System.Xml.Serialization;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// A Drug
	/// </summary>
	[Serializable()]
	public sealed class Drug
	{
		/// <summary>
		/// We hide the fact that the coded value is always an SSC code from the caller. 
		/// </summary>
		private static SureScriptsCodeIdentifier _VocIdProductCodeQualifier = new SureScriptsCodeIdentifier("ssc", "SSC-DRUG-PRODUCTCODE-QUALIFIER");

		/// <summary>
		/// We hide the fact that the coded value is always an SSC code from the caller. 
		/// </summary>
		private static SureScriptsCodeIdentifier _VocIdDosageForm = new SureScriptsCodeIdentifier("ssc", "SSC-DRUG-DOSAGEFORM");

		/// <summary>
		/// We hide the fact that the coded value is always an SSC code from the caller. 
		/// </summary>
		private static SureScriptsCodeIdentifier _VocIdStrengthUnits = new SureScriptsCodeIdentifier("ssc", "SSC-DRUG-STRENGTHUNITS");

		/// <summary>
		/// We hide the fact that the coded value is always an SSC code from the caller. 
		/// </summary>
		private static SureScriptsCodeIdentifier _VocIdDrugDbCodeQualifier = new SureScriptsCodeIdentifier("ssc", "SSC-DRUG-DBCODEQUALIFIER");

		private string _ProductCode;
		private CodedValue _ProductCodeQualifier;
		private CodedValue _DosageForm;
		private string _Strength;
		private CodedValue _StrengthUnits;
		private string _DrugDbCode;
		private CodedValue _DrugDbCodeQualifier;

		/// <summary>
		/// Initializes a new instance of the Drug class
		/// </summary>
		public Drug()
		{
			// Each coded field starts as a new CodedValue bound to its own SSC vocabulary, so a
			// new Drug never has a null qualifier, form or unit.
			if (_ProductCodeQualifier == null)
			{
				_ProductCodeQualifier = new CodedValue();
			}

			_ProductCodeQualifier.Identifier = _VocIdProductCodeQualifier;

			if (_DosageForm == null)
			{
				_DosageForm = new CodedValue();
			}

			_DosageForm.Identifier = _VocIdDosageForm;

			if (_StrengthUnits == null)
			{
				_StrengthUnits = new CodedValue();
			}

			_StrengthUnits.Identifier = _VocIdStrengthUnits;

			if (_DrugDbCodeQualifier == null)
			{
				_DrugDbCodeQualifier = new CodedValue();
			}

			_DrugDbCodeQualifier.Identifier = _VocIdDrugDbCodeQualifier;
		}

		public string ProductCode
		{
			get { return _ProductCode; }
			set { _ProductCode = value; }
		}

		public CodedValue ProductCodeQualifier
		{
			get
			{
				// Reading forces the product code qualifier identifier back to its SSC vocabulary,
				// overriding any change made to the returned object.
				if (_ProductCodeQualifier != null)
				{
					_ProductCodeQualifier.Identifier = _VocIdProductCodeQualifier;
				}

				return _ProductCodeQualifier;
			}
			set
			{
				// The caller's CodedValue is kept by reference and its Identifier is overwritten,
				// so the same instance shared with another field will have its identifier changed.
				_ProductCodeQualifier = value;

				if (value != null)
				{
					_ProductCodeQualifier.Identifier = _VocIdProductCodeQualifier;
				}
			}
		}

		public CodedValue DosageForm
		{
			get
			{
				// Like the other coded fields, the dosage form identifier is reset on every read.
				if (_DosageForm != null)
				{
					_DosageForm.Identifier = _VocIdDosageForm;
				}

				return _DosageForm;
			}
			set
			{
				_DosageForm = value;

				if (value != null)
				{
					_DosageForm.Identifier = _VocIdDosageForm;
				}
			}
		}


		public string Strength
		{
			get { return _Strength; }
			set { _Strength = value; }
		}

		public CodedValue StrengthUnits
		{
			get
			{
				// Strength units stay tied to the SSC strength-units vocabulary on every read and
				// write; Strength itself is a free string.
				if (_StrengthUnits != null)
				{
					_StrengthUnits.Identifier = _VocIdStrengthUnits;
				}

				return _StrengthUnits;
			}
			set
			{
				_StrengthUnits = value;

				if (value != null)
				{
					_StrengthUnits.Identifier = _VocIdStrengthUnits;
				}
			}
		}

		public string DrugDbCode
		{
			get { return _DrugDbCode; }
			set { _DrugDbCode = value; }
		}

		public CodedValue DrugDbCodeQualifier
		{
			get
			{
				if (_DrugDbCodeQualifier != null)
				{
					_DrugDbCodeQualifier.Identifier = _VocIdDrugDbCodeQualifier;
				}

				return _DrugDbCodeQualifier;
			}
			set
			{
				// A null qualifier is stored as given and returned as null; only non-null values
				// get the SSC identifier.
				_DrugDbCodeQualifier = value;

				if (value != null)
				{
					_DrugDbCodeQualifier.Identifier = _VocIdDrugDbCodeQualifier;
				}
			}
		}
	}
}
