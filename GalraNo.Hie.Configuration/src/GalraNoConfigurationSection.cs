using System.Configuration;
using System.IO;
using System.Xml;

namespace GalraNo.Hie.Configuration
{
    /// <summary>
    /// Base of the suite's configuration sections (web.config / app.config).
    /// </summary>
    public abstract class GalraNoConfigurationSection : ConfigurationSection
    {
        /// <summary>
        /// A new section of type T holding this section's settings; .NET does not let one section
        /// object be added to a configuration twice.
        /// </summary>
        public T Clone<T>() where T : GalraNoConfigurationSection, new()
        {
            var xml = SerializeSection(null, SectionInformation.Name, ConfigurationSaveMode.Full);
            var copy = new T();
            using (var reader = XmlReader.Create(new StringReader(xml)))
            {
                copy.DeserializeSection(reader);
            }
            return copy;
        }
    }
}
