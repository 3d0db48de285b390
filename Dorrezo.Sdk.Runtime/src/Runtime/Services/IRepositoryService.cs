using System;

namespace Dorrezo.Sdk.Runtime.Services
{
	/// <summary>
	/// This interface describes the repository service. This service is used by other services to obtain and
	/// load off validation metadata and vocabularies to the repository. 
	/// </summary>
	public interface IRepositoryService
	{
		/// <summary>
		/// Updates the repository with the specified set of metadata of type MetaData or of type Vocabulary
		/// for the specified module.
		/// </summary>
		/// <param name="repositoryType">Specifies type of metadata.</param>
		/// <param name="moduleName">Name of developer module metadata is associate with.</param>
		/// <param name="xmlData">XML data that is either MetaData or a Vocabulary specification.</param>
		/// <param name="creationTime">time the specified <paramref name="xmlData"/> was created</param>
		void Update(RepositoryType repositoryType, string moduleName, object xmlData, DateTime creationTime);
		
		/// <summary>
		/// Updates the repository with the specified set of metadata of type MetaData or of type Vocabulary
		/// for the specified module.
		/// </summary>
		/// <param name="repositoryType">Specifies type of metadata.</param>
		/// <param name="moduleName">Name of developer module metadata is associate with.</param>
		/// <param name="xmlData">XML data that is either MetaData or a Vocabulary specification.</param>
		void Update(RepositoryType repositoryType, string moduleName, object xmlData);
		
		/// <summary>
		/// Loads the latest version of the repository associated with this module and metadata type.
		/// </summary>
		/// <returns>Metadata type of requested type for the specified module.</returns>
		/// <param name="repositoryType">Specifies the type of metadata to return.</param>
		/// <param name="moduleName">Name of developer module that the metadata is associated with.</param>
		object LoadLatest(RepositoryType repositoryType, string moduleName);
	}


	/// <summary>
	/// This enumeration describes the types of metadata the repository service can load and get.
	/// </summary>
	public enum RepositoryType
	{
		/// <summary>
		/// Validation metadata.
		/// </summary>
		MetaData,
		/// <summary>
		/// Vocabulary metadata.
		/// </summary>
		Vocabulary
	}

}
