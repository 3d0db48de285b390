using System;

namespace GalraNo.Hie.Configuration.Attributes
{
    /// <summary>
    /// This attribute is intended to be placed on properties of a IConfigElement object
    /// It allows the the framework to present dynamic views of the configuration data in the
    /// config.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property,AllowMultiple=false)]
    public class ConfigValueAttribute : Attribute
    {
        /// <summary>
        /// All constructors chain to the parameterless one, so Editable and IsVisible default to
        /// true.
        /// </summary>
        public ConfigValueAttribute(string displayName, string description) : this()
        {
            DisplayName = displayName;
            Description = description;
        }

        public ConfigValueAttribute(string displayName)
            : this()
        {
            DisplayName = displayName;
        }


        public ConfigValueAttribute()
        {
            Editable = true;
            IsVisible = true;
        }

        /// <summary>
        /// LocalizableDisplayName that will be used by the presentation
        /// </summary>
        public string DisplayName { get; set; }

        /// <summary>
        /// LocalizableDescription that will be used by the presentation
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// Tells the presentation tier whether this value is editable
        /// </summary>
        public bool Editable { get; set; }

        /// <summary>
        /// Tells the presetnation tier whether this value should be visible in a view
        /// </summary>
        public bool IsVisible { get; set; }
    }
}
