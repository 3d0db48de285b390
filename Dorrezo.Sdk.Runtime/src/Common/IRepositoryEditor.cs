namespace Dorrezo.Sdk.Common
{
	/// <summary>
	/// This interface allows the validation metadata and vocabularies to be loaded in and is passed by the
	/// runtime to the load method on <see cref="IMetaDataProvider"/>.
	/// </summary>
	public interface IRepositoryEditor
	{
		/// <summary>
		/// Adds an XML file into the repository.
		/// </summary>
		/// <param name="fileName">The fully qualified path and filename of the XML file.</param>
		void AddRepositoryXmlFile(string fileName);
		/// <summary>
		/// Adds a resource into the repository.
		/// </summary>
		/// <param name="resource">The fully qualified name of the resource as defined in the embedded
		/// resources within the root of the project namespace.</param>
		void AddRepositoryResource(string resource);
	}
}
