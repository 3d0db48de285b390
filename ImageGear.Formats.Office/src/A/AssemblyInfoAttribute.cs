using System;

namespace A
{
    /// <summary>
    /// Represents the AssemblyInfoAttribute class
    /// </summary>
    public class AssemblyInfoAttribute : Attribute
    {
        /// <summary>
        /// A constructor for a class
        /// </summary>
        /// <param name="str">A parameter of a constructor</param>
        public AssemblyInfoAttribute(String str)
        {
        }
    }
}
