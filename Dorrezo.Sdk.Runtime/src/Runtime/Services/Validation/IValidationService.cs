using System.Collections.ObjectModel;
using System.Xml.Serialization;

using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
	/// <summary>
	/// This service provides access to validation metadata and methods for validating domain objects
	/// at runtime.
	/// </summary>
	public interface IValidationService
	{
		/// <summary>
		/// Performs default ruleset validation on a domain object.
		/// </summary>
		/// <param name="domainObject"></param>
		/// <returns></returns>
		ValidationResult Validate(IValidation domainObject);

		/// <summary>
		/// Performs ruleset validation on a domain object.
		/// </summary>
		/// <param name="domainObject"></param>
		/// <param name="ruleset"></param>
		/// <returns></returns>
		ValidationResult Validate(IValidation domainObject, string ruleset);

		/// <summary>
		/// Returns the collection of ruleset names that are associated with a domain object.
		/// </summary>
		/// <param name="domainObject"></param>
		/// <returns></returns>
		string[] GetValidationRuleSets(IValidation domainObject);

		/// <summary>
		/// Resolve default metadata for a domain object grouped into a tree representing
		/// the composition and specialization of a supplied domain object.
		/// </summary>
		/// <param name="domainObject"></param>
		/// <returns></returns>
		ReadOnlyCollection<MetaDataTypeNode> ResolveMetaData(IValidation domainObject);

		/// <summary>
		/// Resolve metadata for a domain object for the specified context, grouped into a tree representing
		/// the composition and specialization of a supplied domain object.
		/// </summary>
		/// <param name="domainObject"></param>
		/// <param name="ruleset"></param>
		/// <returns></returns>
		ReadOnlyCollection<MetaDataTypeNode> ResolveMetaData(IValidation domainObject, string ruleset);
	}
}
