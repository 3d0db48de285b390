namespace Dorrezo.Sdk.Common
{
	/// <summary>
	/// Implemented by domain objects that can be validated.
	/// </summary>
	public interface IValidation
	{
		/// <summary>
		/// The provider of the validation metadata and vocabularies of the domain object.
		/// </summary>
		IMetaDataProvider MetaDataProvider { get; }
	}
}
