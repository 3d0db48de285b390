/*
 * Lazily loads configuration objects and caches them, keyed by the simple name of their config
 * type. Registering stores a provider's LoadConfiguration as a delegate. GetConfig<TConfig> runs
 * that delegate on the first request and casts the cached object back.
 */
using System;
using System.Collections.Generic;

using GalraNo.Hie.Core.Extensions;


namespace GalraNo.Hie.Configuration
{
    public class ConfigRegistry : IConfigRegistry
    {
        private readonly Dictionary<string, Delegate> configProviders;
        private readonly Dictionary<string, object> configs;

        public ConfigRegistry()
        {
            configProviders = new Dictionary<string, Delegate>();
            configs = new Dictionary<string, object>();
        }

        public ConfigRegistry(Action<ConfigRegistry> afterCreation) : this()
        {
            afterCreation(this);
        }

        public void RegisterConfigProvider<TConfig>(BaseConfigSectionProvider<TConfig> configProvider)
            where TConfig : GalraNoConfigurationSection, new()
        {
            // The key is only the simple type name, so config types with the same name in
            // different namespaces share one slot.
            var configName = typeof (TConfig).Name;
            if (configProviders.ContainsKey(configName))
            {
                // The first registration for a name wins, and later ones are ignored without
                // error.
                return;
            }

            configProviders[configName] = new Func<TConfig>(configProvider.LoadConfiguration);
        }

        private object GetConfig(Type configType)
        {
            var configName = configType.Name;

            if (configs.ContainsKey(configName))
            {
                return configs[configName];
            }

            if (!configProviders.ContainsKey(configName))
            {
                throw new Exception(ErrorMessages.ErrorConfigNotRegistered.FormatStr(configType));
            }

            try
            {
                // DynamicInvoke wraps a loader's exception in TargetInvocationException, hence
                // InnerException below. A failed load caches nothing, so the next request retries.
                configs[configName] = configProviders[configName].DynamicInvoke();
            }
            catch (Exception ex)
            {
                throw new Exception(ErrorMessages.ErrorLoadingConfig.FormatStr(ex.InnerException.Message, configName, ex.InnerException.StackTrace),
                    ex.InnerException);
            }

            return configs[configName];
        }

        public TConfig GetConfig<TConfig>()
        {
            return (TConfig) GetConfig(typeof (TConfig));
        }
    }
}
