namespace Dorrezo.Sdk.Common
{
	/// <summary>
	/// Metadata provider interface.
	/// </summary>
	public interface IMetaDataProvider
	{
		/// <summary>
		/// Identifier for repositories that this metadata provider will load into.
		/// </summary>
		InstanceIdentifier Identifier { get; }

		/// <summary>
		/// Identifier for the vocabulary of rulesets that this metadata provider will will load into.
		/// </summary>
		VocabularyIdentifier VocabularyIdentifier { get; }

		/// <summary>
		/// This method is implemented by all the domain object to load their validation metadata and vocabularies
		/// into the provided repository instance.
		/// </summary>
		/// <param name="editor">Repository instance to load the metadata and vocabulary
		/// into.</param> 
		void Load(IRepositoryEditor editor);
	}
}
