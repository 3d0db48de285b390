using System;

namespace GalraNo.EMR.Data
{
    /// <summary>
    /// Names the database tables (lower case) that a data-access method reads, so that a screen can tell whether
    /// a change to some tables touches what the method shows.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = false)]
    public sealed class TableAttribute : Attribute
    {
        public TableAttribute(params string[] names)
        {
            Names = names;
        }

        public string[] Names { get; private set; }
    }
}
