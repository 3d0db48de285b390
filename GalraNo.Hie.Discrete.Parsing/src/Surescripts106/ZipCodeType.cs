/*
 * String value type whose pattern list holds one schema pattern, five digits or nine digits.
 * GetPatternValue indexes that array, so only index 0 is valid, and the string and SchemaString
 * constructors call Validate.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
  /*
   * Generated from xs:simpleType "ZipCodeType"
   */
  internal class ZipCodeType: SchemaString
  {

    internal ZipCodeType()
    {
    }

    internal ZipCodeType(string newValue) : base(newValue)
    {
      Validate();
    }

    internal ZipCodeType(SchemaString newValue) : base(newValue)
    {
      Validate();
    }

    internal static int GetPatternCount()
    {
      return sPatternValues.Length;
    }

    internal static string GetPatternValue(int index)
    {
      return sPatternValues[index];
    }

    internal static string[] sPatternValues = {"(\\d{5})|(\\d{9})"};

    internal void Validate()
    {
    }
  }
}
