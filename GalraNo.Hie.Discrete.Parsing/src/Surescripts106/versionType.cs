/*
 * String value type whose pattern list holds the single literal pattern 010. GetPatternCount
 * returns 1, so GetPatternValue accepts only index 0, and the string and SchemaString constructors
 * call Validate.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
  /*
   * Generated from xs:simpleType "versionType"
   */
  internal class versionType: SchemaString
  {

    internal versionType()
    {
    }

    internal versionType(string newValue) : base(newValue)
    {
      Validate();
    }

    internal versionType(SchemaString newValue) : base(newValue)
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

    internal static string[] sPatternValues = {"010"};

    internal void Validate()
    {
    }
  }
}
