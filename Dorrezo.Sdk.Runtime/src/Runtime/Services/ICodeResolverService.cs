using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.Runtime.Services
{
	/// <summary>
	/// This service resolves code vocabularies, display names and default code systems
	/// for coded values.
	/// </summary>
	public interface ICodeResolverService : IInitializable
	{
		/// <summary>
		/// Gets the name of the vocabulary context for instances of this code resolver.
		/// </summary>
		string VocabularyContext { get; }

		/// <summary>
		/// Returns the vocabulary for the given coded value.
		/// </summary>
		/// <param name="cv"></param>
		/// <returns></returns>
		CodeVocabulary ResolveVocabulary(CodedValue cv);

		/// <summary>
		/// Returns the display name of the given coded value in the given locale.
		/// </summary>
		/// <param name="cv"></param>
		/// <param name="locale"></param>
		/// <returns></returns>
		DisplayName ResolveDisplayName(CodedValue cv, string locale);

		/// <summary>
		/// Returns the default code system for the vocabulary of the given coded value.
		/// </summary>
		/// <param name="cv"></param>
		/// <returns></returns>
		CodeSystem GetDefaultCodeSystem(CodedValue cv);
	}
}
