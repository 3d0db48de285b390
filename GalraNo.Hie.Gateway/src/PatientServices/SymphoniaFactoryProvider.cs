/*
 * Hands out a Symphonia MessageFactory that has the HL7 v2.5 definition loaded from a resource
 * embedded in this assembly. The factory lives in a static field, so the first successful
 * GetFactory call builds it and every instance then shares it. The logger passed to that first
 * call is the one kept for initialisation tracing. A missing definition or a load failure is
 * logged and thrown, and the static factory is still assigned in that case.
 */
using System.Reflection;
using GalraNo.Core.Logging;
using Dravonix.Symphonia3;
using System;

namespace GalraNo.Hie.Gateway.PatientServices
{
    public class SymphoniaFactoryProvider
    {
        /// <summary>
        /// Static, so it is shared by every provider instance; logger is per instance and is set
        /// only on the call that builds the factory.
        /// </summary>
        private static MessageFactory symphoniaFactory;
        private ICoreLogger logger;

        public MessageFactory GetFactory(ICoreLogger pLogger)
        {
            // The null check runs before the cache check, so a null logger is rejected even once
            // the factory exists.
            if(pLogger == null)
                throw new ArgumentNullException("pLogger");

            if (symphoniaFactory != null) return symphoniaFactory;

            logger = pLogger;

            InitSymphonia();

            return symphoniaFactory;
        }

        /// <summary>
        /// Always replaces the shared factory; it expects logger to be set already, which
        /// GetFactory does before calling it.
        /// </summary>
        public void InitSymphonia()
        {
            logger.Trace("SymphoniaFactoryProvider, InitSymphonia() Called");
            logger.Trace("Application[\"SymphoniaEngine\"] did not contain engine");
            symphoniaFactory = new MessageFactory();

            LoadDefinitionFile();
            logger.Trace("SymphoniaFactoryProvider, InitSymphonia() Succeeded");
        }

        private void LoadDefinitionFile()
        {
            logger.Trace("SymphoniaFactoryProvider, LoadDefinitionFile() Called");
            try
            {
                if (!symphoniaFactory.IsDefinitionLoaded)
                {
                    // Picks the first manifest resource whose name ends in HL7v25.pcf, so the
                    // resource namespace prefix does not matter.
                    var knownResources = Assembly.GetAssembly(typeof(SymphoniaFactoryProvider)).GetManifestResourceNames();
                    foreach (var knownResource in knownResources)
                    {
                        if (knownResource.EndsWith("HL7v25.pcf"))
                        {
                            symphoniaFactory.LoadDefinition(Assembly.GetAssembly(typeof(SymphoniaFactoryProvider)).GetManifestResourceStream(knownResource));
                            // Set only after a successful load, so that CRLF line ends in incoming
                            // messages are treated as segment separators.
                            symphoniaFactory.SetOption("http://www.symphonia3.com/edi/replaceCRLFWithSegmentSeparator", true);
                            break;
                        }
                    }
                }

                // Covers both a missing resource and a load that did not take; this exception is
                // logged again by the general catch below before it is rethrown.
                if (!symphoniaFactory.IsDefinitionLoaded)
                {
                    logger.Error("Unable to load symphonia Definition file.");
                    throw new Exception("Unable to load symphonia Definition file");
                }

                logger.Trace("SymphoniaFactoryProvider, LoadDefinitionFile() Succeeded");
            }
            catch (InvalidKeyException e)
            {
                logger.Error(e.Message);
                throw new Exception(e.Message);
            }
            catch (Exception e)
            {
                logger.Error(e.Message);
                throw;
            }
        }
    }
}
