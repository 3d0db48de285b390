namespace GalraNo.Hie.Gateway.Configuration
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using GalraNo.Core.Extensions;
    using GalraNo.Core.Logging;
    using GalraNo.Hie.Core.Wcf;
    using GalraNo.Hie.Gateway.Contracts.Configuration;

    /// <summary>
    /// Resolves rhio configuration from requests.
    /// </summary>
    public class RhioConfigurationResolver : IRhioConfigurationResolver
    {
        /// <summary>
        /// The Rhio resolver.
        /// </summary>
        private readonly IRhioResolver rhioResolver;

        /// <summary>
        /// The hie Configuration.
        /// </summary>
        private readonly IHieConfiguration hieConfiguration;

        /// <summary>
        /// Loggers for each Rhio.
        /// </summary>
        private readonly Dictionary<string, ICoreLogger> loggers;

        /// <summary>
        /// Initializes a new instance of the <see cref="RhioConfigurationResolver"/> class.
        /// </summary>
        /// <param name="rhioResolver">The rhio resolver.</param>
        /// <param name="hieConfiguration">The hie configuration.</param>
        /// <param name="loggers">The loggers.</param>
        public RhioConfigurationResolver(IRhioResolver rhioResolver, IHieConfiguration hieConfiguration, Dictionary<string, ICoreLogger> loggers)
        {
            this.rhioResolver = rhioResolver;
            this.hieConfiguration = hieConfiguration;
            this.loggers = loggers;
        }

        /// <summary>
        /// Gets the default rhio configuration.
        /// </summary>
        /// <value>
        /// The default rhio configuration.
        /// </value>
        public Rhio DefaultRhioConfiguration
        {
            get
            {
                // SingleOrDefault throws if more than one Rhio is flagged as default, so exactly
                // one must be marked for this to return.
                var defaultConfig = this.hieConfiguration.Rhios.SingleOrDefault(rhio => rhio.IsDefault);

                if (defaultConfig == null)
                {
                    throw new InvalidOperationException("There was no default Rhio configuration found.");
                }

                return defaultConfig;
            }
        }

        /// <summary>
        /// Gets the rhio configuration.
        /// </summary>
        /// <value>
        /// The rhio configuration.
        /// </value>
        public Rhio RhioConfiguration
        {
            get
            {
                return GetCurrentRhioConfiguration();
            }
        }

        /// <summary>
        /// Gets the default logger.
        /// </summary>
        /// <value>
        /// The default logger.
        /// </value>
        public ICoreLogger DefaultLogger
        {
            get
            {
                return this.GetDefaultLogger();
            }
        }

        /// <summary>
        /// Gets the current rhio configuration.
        /// </summary>
        /// <returns>The current rhio configuration.</returns>
        private Rhio GetCurrentRhioConfiguration()
        {
            var rhioId = this.rhioResolver.GetRhioId();

            // Rhio ids must be unique in configuration; a duplicate id makes SingleOrDefault throw
            // instead of picking one.
            var currentConfiguration = this.hieConfiguration.Rhios.SingleOrDefault(rhio => rhio.Id == rhioId);
            if (currentConfiguration == null)
            {
                throw new InvalidOperationException("Configuration for RhioId [{0}] was not found.".FormatString(rhioId));
            }

            return currentConfiguration;
        }

        /// <summary>
        /// Gets the rhio logger.
        /// </summary>
        /// <value>
        /// The rhio logger.
        /// </value>
        public ICoreLogger RhioLogger
        {
            get
            {
                return this.GetCurrentRhioLogger();
            }
        }

        /// <summary>
        /// Gets the current rhio logger.
        /// </summary>
        /// <returns>The current rhio logger.</returns>
        private ICoreLogger GetCurrentRhioLogger()
        {
            ICoreLogger logger = null;
            try
            {
                var rhioName = this.rhioResolver.GetRhioId();

                // Loggers are keyed by the Rhio id, so each configured Rhio needs an entry under
                // the same id in the loggers dictionary.
                if (!this.loggers.TryGetValue(rhioName, out logger))
                {
                    throw new InvalidOperationException("Unable to get Logger for Rhio " + rhioName);
                }
            }
            catch (Exception ex)
            {
                // Only this exact message falls back to the default logger; any other failure,
                // including the missing-logger exception above, is rethrown.
                if (ex.Message == "Rhio not found in operation context")
                {
                    // The Rhio is missing so just return the default one
                    logger = GetDefaultLogger();
                }
                else
                {
                    throw;
                }
            }

            return logger;
        }

        /// <summary>
        /// Gets the default logger.
        /// </summary>
        /// <returns>The default logger.</returns>
        /// <exception cref="InvalidOperationException">Unable to get default logger.</exception>
        private ICoreLogger GetDefaultLogger()
        {
            ICoreLogger logger;

            // The default logger must be registered under the key "HieGateway".
            if (!this.loggers.TryGetValue("HieGateway", out logger))
            {
                throw new InvalidOperationException("Unable to get default logger.");
            }

            return logger;
        }
    }
}
