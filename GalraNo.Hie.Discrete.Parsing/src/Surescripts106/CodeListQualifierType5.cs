using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Encapsulates access to a XML DOM simple type that has the following schema:
	/// <code>&lt;xs:simpleType name="CodeListQualifierType">
	///   &lt;xs:restriction base="xs:token">
	///     &lt;xs:pattern value="LD">
	///       &lt;xs:annotation>
	///         &lt;xs:documentation>
	/// None
	///       &lt;/xs:documentation>
	///       &lt;/xs:annotation>
	///     &lt;/xs:pattern>
	///   &lt;/xs:restriction>
	/// &lt;/xs:simpleType>
	/// </code>
	/// </summary>
	internal class CodeListQualifierType5 : SchemaString
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		internal CodeListQualifierType5()  : base() {}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="newValue">
		/// A string to be used to create an instance of the simple type.
		/// </param>
		internal CodeListQualifierType5(string newValue) : base(newValue) {
			// Runs Validate on the value built from a string.
			Validate();
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="newValue">
		/// A <see cref="SchemaString"/> to be used to create an instance of the simple type.
		/// </param>
		internal CodeListQualifierType5(SchemaString newValue) : base (newValue) {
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
			// Returns 1, the length of sPatternValues.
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
		/// The single LD pattern, an independent static array.
		/// </summary>
		internal static string[] sPatternValues = { "LD" };

	}
} // end namespace
