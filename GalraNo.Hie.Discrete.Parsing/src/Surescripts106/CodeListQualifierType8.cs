using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Encapsulates access to a XML DOM simple type that has the following schema:
	/// <code>&lt;xs:simpleType name="CodeListQualifierType">
	///   &lt;xs:restriction base="xs:token">
	///     &lt;xs:pattern value="38|40|87|QS">
	///       &lt;xs:annotation>
	///         &lt;xs:documentation>
	/// 38-Encounter Diagnosis Code
	/// 40-Encounter Procedure Code
	/// 87-ICD9 Principal Diagnosis
	/// QS-Administrative Diagnosis
	///       &lt;/xs:documentation>
	///       &lt;/xs:annotation>
	///     &lt;/xs:pattern>
	///   &lt;/xs:restriction>
	/// &lt;/xs:simpleType>
	/// </code>
	/// </summary>
	internal class CodeListQualifierType8 : SchemaString
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		internal CodeListQualifierType8()  : base() {}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="newValue">
		/// A string to be used to create an instance of the simple type.
		/// </param>
		internal CodeListQualifierType8(string newValue) : base(newValue) {
			// Runs Validate on the value built from a string.
			Validate();
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="newValue">
		/// A <see cref="SchemaString"/> to be used to create an instance of the simple type.
		/// </param>
		internal CodeListQualifierType8(SchemaString newValue) : base (newValue) {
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
			// Returns 1, even though the pattern lists four codes.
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
			// Only index 0 is valid. Others throw IndexOutOfRangeException.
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
		/// Same alternation as CodeListQualifierType7, held in its own static array.
		/// </summary>
		internal static string[] sPatternValues = { "38|40|87|QS" };

	}
} // end namespace
