using System.Windows.Forms;
using GalraNo.Controls;

namespace GalraNo.Dialogs
{
	#region Enumerations

	/// <summary>
	/// Enumeration for generic
	/// </summary>
	public enum Generic
	{
		/// <summary>
		/// Values start at 1, so a default-initialised Generic field holds 0, which matches neither
		/// member.
		/// </summary>
		YES = 1,

		NO = 2
	}
	#endregion

	#region Type Definitions

	/// <summary>
	/// Enumeration for indication whether or not a drug has a generic equivalent
	/// </summary>				
	public enum GenericSource
	{
		/// <summary>
		/// There is one and only one generic equivalent for this drug
		/// </summary>
		SINGLE,

		/// <summary>
		/// There are multiple generic equivalents for this drug
		/// </summary>
		MULTIPLE,

		/// <summary>
		/// There is no information about the availabiliy of the generic equivalents for this drug
		/// </summary>
		UNSPECIFIED
	}

	/// <summary>
	/// Enumeration for indication of prescription status
	/// </summary>
	public enum ScriptStatus
	{
		/// <summary>
		/// Prescription is not required for this drug
		/// </summary>
		OVER_THE_COUNTER,

		/// <summary>
		/// Prescription is required for this drug
		/// </summary>
		PRESCRIPTION_ONLY
	}

	// changed to SCHED_ because enum values are not allowed to begin w/ a number
	/// <summary>
	/// ENumeration for indiciation of prescription's drug enforcement agency 
	/// classification
	/// </summary>
	public enum DEAClass
	{
		/// <summary>
		/// Schedule I
		/// </summary>
		SCHED_1,
		
		/// <summary>
		/// Schedule II
		/// </summary>
		SCHED_2,
		
		/// <summary>
		/// Schedule III
		/// </summary>
		SCHED_3,
		
		/// <summary>
		/// Schedule IV
		/// </summary>
		SCHED_4,
		
		/// <summary>
		/// Schedule V
		/// </summary>
		SCHED_5,
		
		/// <summary>
		/// Not scheduled
		/// </summary>
		NON_SCHED
	}

	/// <summary>
	/// Enumeration for indicating the search mode for a SIG
	/// </summary>
	public enum SIGSearch
	{
		/// <summary>
		/// Search using the SIG short code
		/// </summary>
		CODE,

		/// <summary>
		/// Search using the SIG description
		/// </summary>
		DESCRIPTION
	}
	#endregion

	/// <summary>
	/// Defines a OBTADOR(unique drug entity)
	/// </summary>
	public class OBTADORData
	{
		#region Private Member Variables

		private string _brandName;
		private string _genericName;

		/// <summary>
		/// The parameterless form passes an empty id, so the entry keeps the eleven-space
		/// placeholder identifier.
		/// </summary>
		public OBTADORData() : this( string.Empty )
		{
		}
		// identifier
		private string _OBTADORId = "           ";
		private string _dosage;
		private string _form;
		private string _route;
		private string _defaultSIG;
		private bool _hiddenInd;
		private bool _genericOKInd;
		private int _defQuantity;
		private int _defRefills;

		// classification / drug type info
		private DEAClass _deaClass;
		private GenericSource _genericSource;
		private SIGSearch _sigSearch;
		private ScriptStatus _rxStatus;

		#endregion

		#region Constructors

		/// <summary>
		/// the constructor
		/// </summary>
		/// <param name="UDMid"></param>
		public OBTADORData( string UDMid )
		{
			// Clear runs first so every field holds its default before the id is applied; the
			// eleven-space placeholder id it sets is also what remains when a null or empty id is
			// passed in.
			Clear();

			if ( UDMid != null && UDMid != string.Empty )
			{
				// Only a non-null, non-empty argument replaces the placeholder; a whitespace-only
				// id is still accepted as given.
				_OBTADORId = UDMid;
			}
		}
		#endregion

		#region Methods

		/// <summary>
		/// Clears all member variables
		/// </summary>
		public void Clear()
		{
			_brandName = string.Empty;
			_genericName = string.Empty;
			// Clear resets the identifier as well, so calling it on an existing entry turns it
			// back into an unidentified one with the eleven-space placeholder.
			_OBTADORId = "           ";
			// A cleared entry defaults to prescription-only, not over-the-counter.
			_rxStatus = ScriptStatus.PRESCRIPTION_ONLY;

			// not to hide
			_route = string.Empty;
			_hiddenInd = false;
			_genericSource = GenericSource.UNSPECIFIED;

			// so can share samples (generics) route to GPI
			_genericOKInd = true;
			_form = string.Empty;
			_dosage = string.Empty;
			_defRefills = 0;
			_defQuantity = 0;
			_defaultSIG = string.Empty;
			// A cleared entry is treated as not scheduled.
			_deaClass = DEAClass.NON_SCHED;
			// Lookups default to the directions' description rather than the short code.
			_sigSearch = SIGSearch.DESCRIPTION;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Indication if this drug is considered suitable as a substitution for another
		/// </summary>
		public bool GenericOK
		{
			get
			{
				return this._genericOKInd;
			}

			set
			{
				this._genericOKInd = value;
			}
		}

		/// <summary>
		/// Indicates if this drug is designated to be hidden from view to the user 
		/// </summary>
		public bool Hidden
		{
			get
			{
				return this._hiddenInd;
			}

			set
			{
				this._hiddenInd = value;
			}
		}

		/// <summary>
		/// Defualt quantity of drug units to prescribe
		/// </summary>
		public int DefaultQuantity
		{
			get
			{				
				return this._defQuantity;
			}
			// Any int is stored as given, including zero and negative values.
			set
			{
				this._defQuantity = value;
			}
		}

		/// <summary>
		/// Defualt quantity of allowable refills
		/// </summary>
		public int DefaultRefill
		{
			get
			{				
				return this._defRefills;
			}
			// Any int is stored as given; zero is the cleared default.
			set
			{
				this._defRefills = value;
			}
		}

		/// <summary>
		/// To what extent (if any) is this drug controlled for recreational abuse
		/// </summary>
		public DEAClass DEAClass
		{
			get
			{
				return this._deaClass;;
			}

			set
			{
				this._deaClass = value;
			}
		}

		/// <summary>
		/// Indicator for the availability of generic equivalents
		/// </summary>
		public GenericSource GenericSource
		{
			get
			{
				return this._genericSource;
			}

			set
			{
				this._genericSource = value;
			}
		}

		/// <summary>
		/// Requisite for purchasing  the drug (OTC or prescription only)
		/// </summary>
		public ScriptStatus RxStatus
		{
			get
			{
				return this._rxStatus;
			}

			set
			{
				this._rxStatus = value;
			}
		}

		/// <summary>
		/// Chooses whether a directions lookup matches on the short code or on the description.
		/// </summary>
		public SIGSearch SearchMode
		{
			get
			{
				return this._sigSearch;
			}

			set
			{
				this._sigSearch = value;
			}
		}

		/// <summary>
		/// Read-only: the identifier can only be set through the constructor, and Clear resets it
		/// to the placeholder.
		/// </summary>
		public string OBTADORIdentifier
		{
			get
			{
				return this._OBTADORId;
			}
		}

		/// <summary>
		/// A trade name indicative of the unique product
		/// </summary>
		public string BrandName
		{
			get
			{
				return this._brandName;
			}

			// Null is stored as given, so the empty-string default holds only until a caller
			// assigns null.
			set
			{
				this._brandName = value;
			}
		}

		/// <summary>
		/// A generic name indicative of the gamut of similar products
		/// </summary>
		public string GenericName
		{
			get
			{
				return this._genericName;
			}

			set
			{
				this._genericName = value;
			}
		}

		/// <summary>
		/// The default short-handed syntax designating the prescriber's typical directions of use
		/// </summary>
		public string DefaultSig
		{				
			get
			{
				return this._defaultSIG;;
			}

			set
			{
				this._defaultSIG = value;
			}
		}
	
		/// <summary>
		/// The drug's default route of administration (oral, subcutaneous, sublingual, intramuscular, optic, nasal, otic)
		/// </summary>
		public string Route
		{
			get
			{
				return this._route;
			}

			set
			{
				this._route = value;
			}
		}

		/// <summary>
		/// Free text with no format enforced; cleared to an empty string.
		/// </summary>
		public string Dosage
		{
			get
			{
				return this._dosage;
			}

			set
			{
				this._dosage = value;
			}
		}

		public string Form
		{
			get
			{
				return this._form;
			}

			set
			{
				this._form = value;
			}
		}
		#endregion
	}

	/// <summary>
	/// Enumeration for OBTADOR actions
	/// </summary>
	public enum OBTADORAction
	{
		/// <summary>
		/// Members carry no explicit values, so UPDATE is 0 and is what an unassigned OBTADORAction
		/// field holds.
		/// </summary>
		UPDATE,

		INSERT,

		DELETE,

		// The names the user-defined medication form uses for the same actions.
		Modify = UPDATE,
		Add = INSERT,
		Delete = DELETE
	}
}
