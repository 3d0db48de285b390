/*
 * Marks a property or field with a configuration key string, which is stored unchanged at
 * construction and is read back only through Key.
 */
using System;

namespace GalraNo.PatientPortal.Contract.ConfigurationOptions
{
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
    public sealed class ConfigurationValueAttribute : Attribute
    {
        public ConfigurationValueAttribute(string key)
        {
            m_Key = key;
        }

        public string Key
        {
            get { return m_Key; }
        }

        private string m_Key;
    }
}
