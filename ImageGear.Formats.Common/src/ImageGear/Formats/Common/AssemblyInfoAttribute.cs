using System;

namespace ImageGear.Formats.Common
{
/// <summary>
/// Attribute that specifies the type of image format assembly.
/// </summary>
  [AttributeUsage(AttributeTargets.Assembly)]
  public class AssemblyInfoAttribute : Attribute
  {
    /// <summary>
    /// Initializes a new instance of the AssemblyInfoAttribute
    /// </summary>
    public AssemblyInfoAttribute(string str)
    {
    }
  }
}
