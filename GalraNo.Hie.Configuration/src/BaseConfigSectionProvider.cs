using System;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.Configuration;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration
{
    /// <summary>
    /// Base class for all Melderia Config Section Providers
    ///     
    /// </summary>
    /// <typeparam name="TConfigSection"></typeparam>
    public abstract class BaseConfigSectionProvider<TConfigSection>
        where TConfigSection : GalraNoConfigurationSection, new()
    {
        /// <summary>
        /// A null configPath means the web.config or the exe config is used; an empty path is
        /// treated the same as null.
        /// </summary>
        private readonly string configPath;
        private bool performCustomValidation = true;
        private bool performPostProcessing = true;

        protected BaseConfigSectionProvider()
        {

        }

        protected BaseConfigSectionProvider(string configPath)
        {
            if (!configPath.IsNullOrEmpty())
            {
                this.configPath = configPath;
            }

        }

        /// <summary>
        /// If true then any custom validaton deffined in the CustomValidation method is performed.  Default value is true.
        /// </summary>
        public bool PerformCustomValidation
        {
            get { return performCustomValidation; }
            set { performCustomValidation = value; }
        }

        /// <summary>
        /// If true then any post processing that is defined in the PostProcessing method is performed.  Default value is true.
        /// </summary>
        public bool PerformPostProcessing
        {
            get { return performPostProcessing; }
            set { performPostProcessing = value; }
        }

        protected abstract string DefaultSectionName { get; }

        /// <summary>
        /// Override this method to do any processing after the config section is loaded
        /// </summary>
        /// <param name="configSection"></param>
        protected virtual void PostProcessing(TConfigSection configSection) { }

        /// <summary>
        /// Override this method to do any custom validation for your type.  
        /// You can also use the ConfigValidationAttribute to define attribute
        /// for property level validation.
        /// Throw an ConfigValidatorException to abort. 
        /// </summary>
        /// <param name="configsection"></param>
        protected virtual void CustomValidation(TConfigSection configsection) { }

        /// <summary>
        /// Loads the configuration section from the config file
        /// </summary>
        /// <returns></returns>
        public virtual TConfigSection LoadConfiguration()
        {
            return LoadConfiguration(DefaultSectionName);
        }

        /// <summary>
        /// Loads the configuration section from the Web.Config 
        /// </summary>
        /// <param name="sectionName"></param>
        /// <returns></returns>
        public virtual TConfigSection LoadConfiguration(string sectionName)
        {
            var configFile = OpenConfigFile();
            var configSection = configFile.GetSection(sectionName) as TConfigSection;
            // A missing section, or one of a different type, is reported as undefined rather than
            // returned as null.
            if (configSection == null)
            {
                throw new ConfigurationErrorsException(ErrorMessages.ErrorConfigSectionNotDefined.FormatStr(sectionName));
            }

            // Optional child elements that are missing become null and required missing ones
            // throw, before any validation sees the section.
            ProcessMissingElements(configSection);

            //in case the provider does not protect us against reading the config when there is an underlying xml exception
            var errors = configSection.ElementInformation.Errors;
            if (errors != null && errors.Count > 0)
            {
                // Only the first recorded error is thrown; any others are not reported.
                var firstexception = errors.Cast<ConfigurationErrorsException>().Select(ex => ex).First();
                throw firstexception;
            }

            // Validation always runs before post-processing, so PostProcessing sees only a section
            // that has passed.
            if (PerformCustomValidation)
            {
                CustomValidation(configSection);
            }

            if (PerformPostProcessing)
            {
                PostProcessing(configSection);
            }

            return configSection;
        }

        //iterate through all ConfigSection objects and check to see if they are required
        //if they are required and missing then throw an exception
        //if they are not required set the vaule to null
        private static void ProcessMissingElements(ConfigurationElement element)
        {
            foreach (PropertyInformation propertyInfo in element.ElementInformation.Properties)
            {
                var childElement = propertyInfo.Value as ConfigurationElement;
                if (childElement != null)
                {
                    // The required check comes before nulling, so a required element is never
                    // silently set to null.
                    if (propertyInfo.IsRequired && !childElement.ElementInformation.IsPresent)
                    {
                        throw new ConfigurationErrorsException(ErrorMessages.ErrorRequiredConfigMissing.FormatStr(propertyInfo.Name));
                    }

                    //if the element is missing from config then set it to null
                    if (!childElement.ElementInformation.IsPresent)
                    {
                        propertyInfo.Value = null;
                    }
                    else
                    {
                        ProcessMissingElements(childElement);
                    }
                }
            }
        }

        /// <summary>
        /// Saves the config in the web.config
        /// </summary>
        /// <param name="config"></param>
        public virtual void SaveConfiguration(TConfigSection config)
        {
            // The name is read from the section itself rather than DefaultSectionName, so the
            // section is saved back under the name it was loaded with.
            var defaultSectionName = config.SectionInformation.SectionName;
            if (PerformCustomValidation)
            {
                CustomValidation(config);
            }

            var configFile = OpenConfigFile();

            //remove old sections
            configFile.Sections.Remove(defaultSectionName);
            //make a copy of the config to be added
            //because .Net does not let you re-use a configuration section
            TConfigSection configCopy = config.Clone<TConfigSection>();
            //need to force save of root elements that havent changed if the DefaultSection is specified in a custom config
            configCopy.SectionInformation.ForceSave = true;

            //add new sections
            configFile.Sections.Add(defaultSectionName, configCopy);

            // The backup is taken from the file as it is still on disk, because Save has not run
            // yet, so it holds the previous settings.
            BackupConfigFile();

            configFile.Save(ConfigurationSaveMode.Full);

        }

        protected void BackupConfigFile()
        {
            if (!string.IsNullOrEmpty(HttpRuntime.AppDomainId))
            {
                string basePath = HttpRuntime.AppDomainAppPath;
                // The timestamp has one-second resolution, so two backups within the same second
                // share a name.
                string fileName = "configBackup_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".config";

                Directory.CreateDirectory(basePath + @"ConfigBackup");
                OpenConfigFile().SaveAs(basePath + @"ConfigBackup\" + fileName);
            }
            else if (!string.IsNullOrEmpty(configPath))
            {
                var config = File.ReadAllText(configPath);
                // The directory is cut at the last backslash, so a path that uses only forward
                // slashes yields an empty directory and the backup folder becomes relative to the
                // working directory.
                var configFileDir = configPath.Substring(0, configPath.LastIndexOf(@"\") + 1);
                var configBackupDir = configFileDir + @"ConfigBackup";

                // The backup folder is created on every branch where it is missing.
                if (!Directory.Exists(configBackupDir))
                {
                    Directory.CreateDirectory(configBackupDir);
                }
                var backupPath = configBackupDir + @"\configBackup_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".config";
                File.WriteAllText(backupPath, config);
            }
            else
            {
                var fileName = "configBackup_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".config";

                Directory.CreateDirectory("ConfigBackup");
                OpenConfigFile().SaveAs(@"ConfigBackup\" + fileName);
            }
        }

        //open the web.config, the exe config or the config file at configPath
        protected System.Configuration.Configuration OpenConfigFile()
        {
            // Order of choice: an explicit configPath, then web.config when running under ASP.NET,
            // then the exe config.
            if (configPath.IsNullOrEmpty())
            {
                // HttpRuntime.AppDomainId is this app domain's ".domainId" data; it is read directly because under Mono
                // the first touch of HttpRuntime hands the process's configuration system over to web.config.
                if (!string.IsNullOrEmpty(AppDomain.CurrentDomain.GetData(".domainId") as string))
                {
                    return WebConfigurationManager.OpenWebConfiguration("~");
                }

                return ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None);

            }

            WebConfigurationFileMap map = CreateFileMapFromConfigPath();
            return WebConfigurationManager.OpenMappedWebConfiguration(map, "/");
        }

        private WebConfigurationFileMap CreateFileMapFromConfigPath()
        {
            var file = new FileInfo(configPath);
            // Maps the file's directory as the virtual root "/" so that a web.config-style file at
            // any path can be opened with the web configuration API.
            var webConfigFile = new VirtualDirectoryMapping(file.DirectoryName, true, file.Name);

            var configMap = new WebConfigurationFileMap();
            configMap.VirtualDirectories.Add("/", webConfigFile);

            return configMap;
        }
    }
}
