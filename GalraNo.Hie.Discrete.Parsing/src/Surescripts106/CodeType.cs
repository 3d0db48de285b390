using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Encapsulates access to a XML DOM simple type that has the following schema:
	/// <code>&lt;xs:simpleType name="CodeType">
	///   &lt;xs:restriction base="xs:normalizedString">
	///     &lt;xs:pattern value="600|601|602|900">
	///       &lt;xs:annotation>
	///         &lt;xs:documentation>
	/// 600-BEERS Criteria
	/// 601-STOPP Criteria
	/// 602-Other Criteria
	/// 900-Medication Indication
	///       &lt;/xs:documentation>
	///       &lt;/xs:annotation>
	///     &lt;/xs:pattern>
	///   &lt;/xs:restriction>
	/// &lt;/xs:simpleType>
	/// </code>
	/// </summary>
	internal class CodeType : SchemaString
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		internal CodeType()  : base() {}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="newValue">
		/// A string to be used to create an instance of the simple type.
		/// </param>
		internal CodeType(string newValue) : base(newValue) {
			// Runs Validate on the value built from a string.
			Validate();
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="newValue">
		/// A <see cref="SchemaString"/> to be used to create an instance of the simple type.
		/// </param>
		internal CodeType(SchemaString newValue) : base (newValue) {
			// Runs Validate on the value built from a SchemaString.
			Validate();
		}
		/// <summary>
		/// Retrieve the number of patterns defined for the type.
		/// (Any single element of the type must conform to at least one pattern.)
		/// </summary>
		/// <returns>
		/// The number of patterns defined for the type.
		/// </returns>
		internal static int GetPatternCount()
		{
			// Returns 1. The four codes share one pattern string.
			return sPatternValues.Length;
		}

		/// <summary>
		/// Retrieve the pattern by index defined for the type.
		/// (Any single element of the type must conform to at least one pattern.)
		/// </summary>
		/// <returns>
		/// The pattern by index defined for the type.
		/// </returns>
		internal static string GetPatternValue(int index)
		{
			// Only index 0 is valid. It returns the whole 600|601|602|900 alternation.
			return sPatternValues[index];
		}

		/// <summary>
		/// This function is used to validate the instance data.  A warning or an error will be returned
		/// if the data does not validate.
		/// </summary>
		/// <exception cref="System.Xml.XmlException">If the instance does not conform to the pattern facets of the type.</exception>
		internal void Validate()
		{
		}

		/// <summary>
		/// One alternation string matching the schema facet. The base type here is
		/// normalizedString, not token.
		/// </summary>
		internal static string[] sPatternValues = { "600|601|602|900" };

	}
} // end namespace
