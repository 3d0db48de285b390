using System;
using System.ComponentModel;
using System.Collections.ObjectModel;
using System.Xml.Serialization;

using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Services.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.Runtime.Services
{
	/// <summary>
	/// Provides access to Code vocabulary for a particular context, without requiring the End User Application
	/// to specify the Root in the <see cref="VocabularyIdentifier"/> of a <see cref="CodedValue"/>.
	/// </summary>
	[Serializable]
	public class CodeVocabulary
	{
		private VocabularyIdentifier _Identifier;
		private string _VocabularyContext;


		#region Internal Constructors

		/// <summary>
		/// The repository is not serialized, so after deserialization this field is null and the
		/// lookup methods fail until a new instance is built by the resolver.
		/// </summary>
		[NonSerialized]
		private CodeRepository repository;

		// Depends on context;
		internal CodeVocabulary(VocabularyIdentifier identifier, 
								CodeRepository repository,
								string vocabularyContext)
		{
			_Identifier = identifier;
			_VocabularyContext = vocabularyContext;
			// The vocabulary context may be null when the resolver was initialized without its
			// qualifier.
			this.repository = repository;
		}
		#endregion Internal Constructors

		/// <summary>
		/// Returns all <see cref="DisplayName"/>s for all defined Codes in the Code Vocabulary in a specific Locale.
		/// </summary>
		/// <param name="locale">The requested Locale</param>
		/// <returns></returns>
		public Collection<DisplayName> GetDisplayNames(string locale)
		{
			// Every lookup passes the stored identifier and context, so the caller only chooses
			// the locale.
			return repository.GetDisplayNames(_Identifier, locale, _VocabularyContext);
		}

		/// <summary>
		/// Returns a <see cref="DisplayName"/> based on the given code and locale. This method will try to
		/// use the code system that is specified in the given CodedValue. If this is not provided, the 
		/// default code system will be used. If this is also not available, the first value that is found 
		/// without taking code system into account will be returned.
		/// </summary>
		/// <param name="locale">The requested Locale</param>
		/// <param name="cv">A <see cref="CodedValue"/> containing a code and optionally a code system.</param>
		/// <returns></returns>
		public DisplayName GetDisplayName(string locale, CodedValue cv)
		{
			// Only the coded value and locale are passed; this instance's identifier and context
			// take no part in the lookup.
			return repository.GetDisplayName(cv, locale);
		}

		/// <summary>
		/// Returns the values the Code may have based on the Vocabulary.
		/// </summary>
		/// <returns></returns>
		public Collection<CodedValue> GetPossibleCodes()
		{
			// Results depend on the context given at construction; two instances for one
			// identifier with different contexts can differ.
			return repository.GetPossibleCodes(_Identifier, _VocabularyContext);
		}


		/// <summary>
		/// The identifier the instance uses to identify its vocabulary.
		/// </summary>
		public VocabularyIdentifier Identifier 
		{ 
			get { return _Identifier; } 
		}
	}
}
