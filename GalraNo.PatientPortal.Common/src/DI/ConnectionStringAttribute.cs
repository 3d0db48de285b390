namespace GalraNo.PatientPortal.Common.DI
{
    using System;
    using System.Configuration;

    /// <summary>
    /// Attribute used to specify a <see cref="ConnectionStringSettings"/> name that
    /// is to be automatically set when created with <see cref="DbServiceFactory.CreateInstance()"/>
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = false)]
    public sealed class ConnectionStringAttribute : Attribute
    {
        private string m_Name;

        /// <summary>
        /// Create an instance of <see cref="ConnectionStringAttribute"/>
        /// </summary>
        /// <param name="name">Name of a ConnectionStringSettings value</param>
        public ConnectionStringAttribute(string name)
        {
            // The name is stored without checking. A null or unknown connection-string name is
            // only noticed by whatever code reads the attribute.
            Name = name;
        }
        /// <summary>
        /// Gets the name.
        /// </summary>
        /// <value>The name.</value>
        public string Name
        {
            get { return m_Name; }
            private set { m_Name = value; }
        }
    }
}
