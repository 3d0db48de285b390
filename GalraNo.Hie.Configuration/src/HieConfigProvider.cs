namespace GalraNo.Hie.Configuration
{
    using System;
    using System.Configuration;
    using System.Linq;
    using System.Web.Configuration;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Extensions;

    /// <summary>
    /// Provides access to GalraNo Configuration
    /// </summary>
    /// <typeparam name="T">the configuration type</typeparam>
    public class HieConfigProvider<T> : IConfigProvider<T>
        where T : class
    {

        private readonly IConfigValidator configValidator;
        private readonly string filePath;
        private readonly GalraNoSerializer serializer;

        /// <summary>
        /// Initializes a new instance of the <see cref="HieConfigProvider{T}" /> class.
        /// </summary>
        /// <param name="filePath">The file path.</param>
        /// <exception cref="System.ArgumentNullException">filePath</exception>
        public HieConfigProvider(string filePath)
        {
            if (filePath == null)
            {
                throw new ArgumentNullException("filePath");
            }

            this.filePath = filePath;
            this.serializer = new GalraNoSerializer(SerializerType.Xml);
            this.configValidator = new ConfigValidator();
        }

        /// <summary>
        /// Loads configuration from file
        /// </summary>
        /// <returns>instance of specified type</returns>
        public T Load()
        {
            // The file is deserialized before any validation, so a malformed file fails here with
            // the serializer's exception rather than a ConfigValidatorException.
            var returnConfig = this.serializer.DeserializeFromFile<T>(this.filePath);

            // validate the config before returning
            var validationErrors = this.configValidator.Validate(returnConfig);
            // A null or empty error list counts as valid; any single error rejects the whole
            // config.
            if (validationErrors.IsNullOrEmpty())
            {
                return returnConfig;
            }

            // Errors are flattened as "Property:Error" pairs joined by "; ", e.g. "Port:required;
            // Host:invalid".
            throw new ConfigValidatorException(string.Format("There were validation errors when loading the config: {0}", validationErrors.Select(e => string.Format("{0}:{1}", e.PropertyName, e.Error)).ToArray().Join("; ").Trim()), validationErrors);
        }

        /// <summary>
        /// saves changes to configuration to file
        /// </summary>
        /// <param name="config">the config being saved</param>
        public void Save(T config)
        {
            // validate the config before saving
            var validationErrors = this.configValidator.Validate(config);
            // Validation runs before anything is written, so an invalid config leaves both the
            // file and web.config untouched.
            if (!validationErrors.IsNullOrEmpty())
            {
                throw new ConfigValidatorException("There were validation errors when saving the config: " + validationErrors.Select(e => e.PropertyName + ": " + e.Error).ToArray().Join("; ").Trim(), validationErrors);
            }

            // The config file is written before the LastTouched stamp; if the web.config save
            // fails, the new config is already on disk.
            this.serializer.SerializeToFile(config, this.filePath);
            
            Configuration configFile = WebConfigurationManager.OpenWebConfiguration("~");
            // Indexing assumes a LastTouched key already exists in appSettings; the timestamp uses
            // the current culture's format.
            configFile.AppSettings.Settings["LastTouched"].Value = DateTime.Now.ToString();
            configFile.Save();
        }
    }
}
