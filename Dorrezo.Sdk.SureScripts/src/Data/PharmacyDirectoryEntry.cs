/*
 * Directory entry for a pharmacy, marked as a data-graph root. It adds a Pharmacy, a coded
 * twenty-four-hours indicator and a cross street to the Information inherited from DirectoryEntry.
 * MetaDataProvider lazily builds a SureScriptsMetaDataProvider and tags it with an
 * InstanceIdentifier of root "ssc" and extension "PharmacyDirectoryEntry".
 */
using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	[Serializable()]
	[DataGraphRoot()]
	public sealed class PharmacyDirectoryEntry : DirectoryEntry, IValidation
	{
		#region MetaDataProvider
		/// <summary>
		/// The provider and the identifier are not serialized, so both are null after
		/// deserialization and the getter rebuilds them. The root and extension strings are
		/// serialized, but every read overwrites them anyway.
		/// </summary>
		[NonSerialized()]
		private SureScriptsMetaDataProvider _MetaDataProvider;
		[NonSerialized()]
		private InstanceIdentifier _InternalClassIdentifier;
		private string _InternalClassIdentifierRoot;
		private string _InternalClassIdentifierExtension;
		public IMetaDataProvider MetaDataProvider
		{
			get
			{
				if(null == _MetaDataProvider)
				{
					_MetaDataProvider = new SureScriptsMetaDataProvider();
				}
				_InternalClassIdentifierRoot = @"ssc";
				_InternalClassIdentifierExtension = @"PharmacyDirectoryEntry";
				// An existing InstanceIdentifier is reused and has its Root and Extension reset,
				// so the identifier given to the provider names this class on every read.
				if(null == _InternalClassIdentifier)
				{
					_InternalClassIdentifier = new InstanceIdentifier(_InternalClassIdentifierRoot, _InternalClassIdentifierExtension);
				}
				else
				{
					_InternalClassIdentifier.Root = _InternalClassIdentifierRoot;
					_InternalClassIdentifier.Extension = _InternalClassIdentifierExtension;
				}
				_MetaDataProvider.Identifier = _InternalClassIdentifier;
				return _MetaDataProvider;
			}
		}
		#endregion
		
		/// <summary>
		/// Default constructor
		/// </summary>
		public PharmacyDirectoryEntry()
		{
			// Set the CodeSystemId
			if(null == _TwentyFourHoursCode)
			{
				// TwentyFourHoursCode starts as a CodedValue that already carries its vocabulary
				// identifier, so a new entry reads it as non-null.
				_TwentyFourHoursCode = new CodedValue();
			}
			_TwentyFourHoursCode.Identifier = _VocIdTwentyFourHoursCode;
		}
		
		private Pharmacy _Pharmacy;

		public Pharmacy Pharmacy
		{
			get
			{
				return _Pharmacy;
			}
			set
			{
				_Pharmacy = value;
			}
		}
		
		private CodedValue _TwentyFourHoursCode;
		public CodedValue TwentyFourHoursCode
		{
			// The identifier is rewritten on each read, so a changed Identifier on the held object
			// does not survive the next get.
			get
			{
				// Ensure codesystemid is correct in case it was tampered with
				if (null != _TwentyFourHoursCode)
				{
					// Set the CodeSystemId
					_TwentyFourHoursCode.Identifier = _VocIdTwentyFourHoursCode;
				}
				return _TwentyFourHoursCode;
			}
			set
			{
				_TwentyFourHoursCode = value;
				// A null assignment is kept as null, and a non-null value is stamped in place.
				if (null != value)
				{
					// Set the CodeSystemId
					_TwentyFourHoursCode.Identifier = _VocIdTwentyFourHoursCode;
				}
			}
		}
		
		private string _CrossStreet;

		public string CrossStreet
		{
			get
			{
				return _CrossStreet;
			}
			set
			{
				_CrossStreet = value;
			}
		}
		
		// Code identifiers for vocabularies found on this type
        private static readonly SureScriptsCodeIdentifier _VocIdTwentyFourHoursCode = new SureScriptsCodeIdentifier(@"ssc", @"SSC-DIRECTORY-PHARMACY-TWENTYFOURHOURSCODE");
	}
}
