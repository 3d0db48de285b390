/*
 * Attribute, allowed only on classes, that tags a class with a configuration section name, given
 * to the constructor and read back through Name.
 */
using System;





namespace GalraNo.PatientPortal.Contract.ConfigurationOptions
{
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class ConfigurationSectionAttribute : Attribute
    {
        string m_Name;

        public ConfigurationSectionAttribute(string name)
        {
            m_Name = name;
        }

        public string Name
        {
            get { return m_Name; }
        }
    }
}
