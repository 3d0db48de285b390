using System;
using System.ComponentModel;

namespace GalraNo.Hie.Configuration.Attributes
{
    /// <summary>
    /// This attribute associates a class that implments GalraNoConfigurationSection
    /// with an ConfigSectionProvider class 
    /// 
    /// This attribute is also used to construct dynamic views of a config section
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public class ConfigSectionAttribute : Attribute
    {
        /// <summary>
        /// These constructors chain down to the single-argument one, so Visible is true unless it
        /// is set explicitly.
        /// </summary>
        public ConfigSectionAttribute(Type providerType, string displayName, string description)
            : this(providerType, displayName)
        {
            Description = description;
        }

        public ConfigSectionAttribute(Type providerType, string displayName)
            : this(providerType)
        {
            DisplayName = displayName;
        }

        public ConfigSectionAttribute(Type providerType)
        {
            ProviderType = providerType;
            Visible = true;
        }

        /// <summary>
        /// LocalizableDisplayName that will be used by the view
        /// </summary>
        public string DisplayName { get; set; }

        /// <summary>
        /// LocalizableDescription that will be used by the view
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// The provider type must implement IConfigSectionProvider
        /// </summary>
        public Type ProviderType { get; set; }

        /// <summary>
        /// If false then the ConfigSetion shouldn't be displayed
        /// </summary>
        public bool Visible { get; set; }
    }
}
