namespace Dorrezo.Sdk.Runtime.Services.Validation
{
	/// <summary>
	/// This class describes all of the different violation types.
	/// </summary>
	public enum ViolationType
	{
		/// <summary>
		/// A mandatory value must contain a valid entry.
		/// </summary>
		MissingMandatoryProperty = 0,
		/// <summary>
		/// The minimum number of characters for a text property has been breached.
		/// </summary>
		TextMinLengthExceeded = 1,
		/// <summary>
		/// The maximum number of characters for a text property has been breached.
		/// </summary>
		TextMaxLengthExceeded = 2,
		/// <summary>
		/// The text property does not match the expected pattern.
		/// </summary>
		TextPattern = 3,
		/// <summary>
		/// The property contains text that has not been trimmed (removed leading and trailing whitespace)
		/// </summary>
		TextNotTrimmed = 4,
		/// <summary>
		/// The minimum number of elements in a collection property has been breached.
		/// </summary>
		CollectionMinCountExceeded = 5,
		/// <summary>
		/// The maximum number of elements in a collection property has been breached.
		/// </summary>
		CollectionMaxCountExceeded = 6,
		/// <summary>
		/// The content of the collection does not contain the expected combination of elements.
		/// </summary>
		CollectionContentInsufficent = 7,
		/// <summary>
		/// A mandatory coded value property must contain a valid entry.
		/// </summary>
		MissingMandatoryCodedValueCode = 8,
		/// <summary>
		/// The code property contains a code that is not valid for the vocabulary that is referenced.
		/// </summary>
		CodedValueUnknownCode = 9,
		/// <summary>
		/// The code property references a code system that is not permitted in the vocabulary.
		/// </summary>
		CodedValueUnknownCodeSystem = 10,
		/// <summary>
		/// The maximum value for the numeric property has been breached.
		/// </summary>
		NumericMaxValueExceeded = 11,
		/// <summary>
		/// The minmum value for the numeric property has been breached.
		/// </summary>
		NumericMinValueExceeded = 12,
		/// <summary>
		/// The property contains a value that is not on the permitted list (enumeration).
		/// </summary>
		EnumerationValueDisallowed = 13,
		/// <summary>
		/// The date and time does not fall within the permitted period for the property.
		/// </summary>
		DateTimeNotInPeriod = 14,
		/// <summary>
		/// The date and time does not contain the expected completeness of information.
		/// </summary>
		DateTimeNotComplete = 15,
		/// <summary>
		/// The comparison of this and other operands failed.
		/// </summary>
		ComparisonFailed = 16
	}
}
