/*
 * Describes a prescribed medication: free-text and coded drug, quantity, refills, days supply,
 * directions, written and last-fill dates, a note, diagnoses and prior authorization. Only
 * Substitutions is bound to a vocabulary; it is created in the constructor and stamped with its
 * identifier on every get and on every non-null set. All other members are stored as given.
 * DaysSupply is kept as a string, so no parsing or range check happens here.
 */
using System;
using System.Collections.ObjectModel;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Data.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	[Serializable()]
	public sealed class Medication
	{
		/// <summary>
		/// Substitutions starts as a new CodedValue that already carries its vocabulary identifier,
		/// so it reads non-null until a caller assigns null.
		/// </summary>
		public Medication()
		{
			// Set the CodeSystemId
			if(null == _Substitutions)
			{
				_Substitutions = new CodedValue();
			}
			_Substitutions.Identifier = _VocIdSubstitutions;
		}
		
		private string _DrugDescription;

        /// <summary>
        /// Description of the drug in free text.
        /// </summary>
		public string DrugDescription
		{
			get
			{
				return _DrugDescription;
			}
			set
			{
				_DrugDescription = value;
			}
		}
		
		/// <summary>
		/// DrugCoded and DrugDescription are independent, so setting one neither fills nor clears
		/// the other.
		/// </summary>
		private Drug _DrugCoded;

        /// <summary>
        /// Coded drug and strength data.
        /// </summary>
		public Drug DrugCoded
		{
			get
			{
				return _DrugCoded;
			}
			set
			{
				_DrugCoded = value;
			}
		}
		
		private Quantity _Quantity;

		public Quantity Quantity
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
		
		private Refill _Refills;

		public Refill Refills
		{
			get
			{
				return _Refills;
			}
			set
			{
				_Refills = value;
			}
		}
		
		private string _DaysSupply;

		public string DaysSupply
		{
			get
			{
				return _DaysSupply;
			}
			set
			{
				_DaysSupply = value;
			}
		}
		
		private string _Directions;

		public string Directions
		{
			get
			{
				return _Directions;
			}
			set
			{
				_Directions = value;
			}
		}
		
		private CodedValue _Substitutions;
		public CodedValue Substitutions
		{
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _Substitutions)
				{
					// Set the CodeSystemId
					_Substitutions.Identifier = _VocIdSubstitutions;
				}
				return _Substitutions;
			}
			// A null assignment is stored as null. A non-null value has its Identifier overwritten
			// in place, which also changes the caller's instance.
			set
			{
				_Substitutions = value;
				if (null != value)
				{
					// Set the CodeSystemId
					_Substitutions.Identifier = _VocIdSubstitutions;
				}
			}
		}
		
		private PartialDate _WrittenDate;

		public PartialDate WrittenDate
		{
			get
			{
				return _WrittenDate;
			}
			set
			{
				_WrittenDate = value;
			}
		}
		
		private string _Note;

		public string Note
		{
			get
			{
				return _Note;
			}
			set
			{
				_Note = value;
			}
		}
		
		private PartialDate _LastFillDate;

		public PartialDate LastFillDate
		{
			get
			{
				return _LastFillDate;
			}
			set
			{
				_LastFillDate = value;
			}
		}

		/// <summary>
		/// The collection is created with the object and has no setter, so Diagnoses is never null.
		/// Callers add or remove Diagnosis items in place, and an empty collection means no
		/// diagnoses.
		/// </summary>
		private readonly Collection<Diagnosis> _Diagnoses = new Collection<Diagnosis>();

		public Collection<Diagnosis> Diagnoses
		{
			get { return _Diagnoses; }
		}
		
		private PriorAuthorization _PriorAuthorization;

		public PriorAuthorization PriorAuthorization
		{
			get
			{
				return _PriorAuthorization;
			}
			set
			{
				_PriorAuthorization = value;
			}
		}
		
		// Code identifiers for vocabularies found on this type
        private static readonly SureScriptsCodeIdentifier _VocIdSubstitutions = new SureScriptsCodeIdentifier(@"ssc", @"SSC-MEDICATION-SUBSTITUTIONS");
	}
}
