/*
 * Reads and writes the retry settings of one named netMsmqBinding entry under
 * system.serviceModel/bindings, mapping them to and from an MsmqBindingConfig. Load and save both
 * open the file through the base class and walk the same path. They throw
 * ConfigurationErrorsException when the section group, bindings or netMsmqBinding level is absent.
 * Save then writes the whole file back.
 */
using System;
using System.Configuration;
using System.ServiceModel.Configuration;
using GalraNo.Hie.Configuration.ConfigSections;

namespace GalraNo.Hie.Configuration.ConfigProviders
{
    public class MsmqBindingConfigProvider : BaseConfigSectionProvider<MsmqBindingConfig>
    {
        private readonly string bindingName;

        /// <summary>
        /// Uses the binding name "msmqBinding" and leaves the config path to the base class's
        /// parameterless constructor.
        /// </summary>
        public MsmqBindingConfigProvider() {
            bindingName = "msmqBinding";
        }

        /// <summary>
        /// Only null is rejected here; an empty or unknown binding name is not checked until the
        /// lookup in load or save.
        /// </summary>
        public MsmqBindingConfigProvider(string configPath, string bindingName) : base(configPath) {
            if (bindingName == null) {
                throw new ArgumentNullException("bindingName");
            }

            this.bindingName = bindingName;
        }

        /// <summary>
        /// The binding name is also the section name the base class uses by default.
        /// </summary>
        protected override string DefaultSectionName => bindingName;

        public override MsmqBindingConfig LoadConfiguration() {
            var config = OpenConfigFile();
            var serviceModelSectionGroup = (ServiceModelSectionGroup) config.GetSectionGroup("system.serviceModel");
            if (serviceModelSectionGroup == null) {
                throw new ConfigurationErrorsException("Missing system.serviceModel node");
            }

            if (serviceModelSectionGroup.Bindings == null) {
                throw new ConfigurationErrorsException("Missing bindings node inside system.serviceModel node");
            }

            var netMsmqBindingSection = serviceModelSectionGroup.Bindings.NetMsmqBinding;
            if (netMsmqBindingSection == null) {
                throw new ConfigurationErrorsException("Missing NetMsmqBinding not inside of bindings node");
            }

            // Picks the entry by its name attribute, for example <binding name="msmqBinding"> with
            // the parameterless constructor; only the three retry properties are copied out.
            var netMsmqBindingElement = netMsmqBindingSection.Bindings[bindingName];
            return new MsmqBindingConfig() {
                MaxRetryCycles = netMsmqBindingElement.MaxRetryCycles,
                RetryCycleDelay = netMsmqBindingElement.RetryCycleDelay,
                ReceiveRetryCount = netMsmqBindingElement.ReceiveRetryCount
            };
        }

        public override void SaveConfiguration(MsmqBindingConfig config) {
            var configFile = OpenConfigFile();

            var serviceModelSectionGroup = (ServiceModelSectionGroup) configFile.GetSectionGroup("system.serviceModel");
            if (serviceModelSectionGroup == null) {
                throw new ConfigurationErrorsException("Missing system.serviceModel node");
            }

            if (serviceModelSectionGroup.Bindings == null) {
                throw new ConfigurationErrorsException("Missing bindings node inside system.serviceModel node");
            }

            var netMsmqBindingSection = serviceModelSectionGroup.Bindings.NetMsmqBinding;
            if (netMsmqBindingSection == null) {
                throw new ConfigurationErrorsException("Missing NetMsmqBinding not inside of bindings node");
            }

            // Same lookup as in load, so both methods address the same entry; binding attributes
            // other than these three keep their values from the file.
            var netMsmqBindingElement = netMsmqBindingSection.Bindings[bindingName];
            netMsmqBindingElement.MaxRetryCycles = config.MaxRetryCycles;
            netMsmqBindingElement.ReceiveRetryCount = config.ReceiveRetryCount;
            netMsmqBindingElement.RetryCycleDelay = config.RetryCycleDelay;

            // Full mode writes every property, including ones at their default values, not only
            // the changed ones.
            configFile.Save(ConfigurationSaveMode.Full);
        }
    }
}
