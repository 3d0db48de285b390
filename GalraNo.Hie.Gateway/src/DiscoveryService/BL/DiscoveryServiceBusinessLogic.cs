/*
 * Answers discovery queries about the gateway from its configuration and its installed assembly.
 * Version strings come from IHieConfiguration, and the build number comes from the version of the
 * gateway DLL loaded out of the executing assembly's directory. RHIO details come from the
 * configured Rhios list, turned into RhioInfoDto objects. The configuration object is held from
 * construction and read on every call.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using GalraNo.Core.BaseClasses;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;

namespace GalraNo.Hie.Gateway.DiscoveryService.BL
{
    public class DiscoveryServiceBusinessLogic : IDiscoveryServiceBusinessLogic
    {
        private readonly IHieConfiguration hieConfiguration;

        public DiscoveryServiceBusinessLogic(IHieConfiguration hieConfiguration)
        {
            this.hieConfiguration = hieConfiguration;
        }

        public string GetServiceConfigurationVersion()
        {
            return string.Format("HieGateway Version = {0}, CodeBase Version = {1}", hieConfiguration.HieGatewayVersion, hieConfiguration.CodeBaseVersion);
        }

        /// <summary>
        /// Works from the executing assembly's CodeBase URI: its directory part is parsed back into
        /// a Uri, returning Unknown if that fails, and the gateway DLL in that directory is loaded
        /// to read its version.
        /// </summary>
        public string GetBuildNumber()
        {
            Uri uri;
            string codebasePath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().CodeBase);

            if (!Uri.TryCreate(codebasePath, UriKind.Absolute, out uri))
            {
                return "Unknown";
            }

            // LocalPath unescapes characters such as %20 and yields a native file path for the
            // loader.
            string assemblyPath = string.Format("{0}\\GalraNo.Hie.Gateway.dll", uri.LocalPath);

            var assembly = Assembly.LoadFrom(assemblyPath);

            if (assembly == null)
            {
                return string.Format("Assembly not found: '{0}'", string.Format("{0}\\GalraNo.Hie.Gateway.dll", uri.AbsolutePath));
            }

            return assembly.GetName().Version.ToString();
        }

        /// <summary>
        /// A null or empty list returns every configured RHIO. Otherwise there is one entry per id
        /// in list order, so duplicate ids give duplicate entries and an id with no RHIO throws.
        /// </summary>
        public List<RhioInfoDto> GetRhiosInfo(List<int> externalSystemIdList)
        {
            var rhiosInfo = new List<RhioInfoDto>();

            if (externalSystemIdList.IsNullOrEmpty())
            {
                hieConfiguration.Rhios.ForEach(r => rhiosInfo.Add(GetRhioInfoDto(r)));
            }
            else
            {
                externalSystemIdList.ForEach(r => rhiosInfo.Add(GetRhioInfo(r)));
            }

            return rhiosInfo;
        }

        private RhioInfoDto GetRhioInfo(int externalSystemId)
        {
            var rhio = hieConfiguration.Rhios.Find(s => s.ExternalSystemId == externalSystemId);

            if (rhio == null)
            {
                throw new Exception("ExternalSystemId='{0}' is not associated to a RHIO".FormatStr(externalSystemId));
            }
            return GetRhioInfoDto(rhio);
        }

        private static RhioInfoDto GetRhioInfoDto(Rhio rhio)
        {
            // Consent is true unless explicitly false: null gives true and false gives false.
            return new RhioInfoDto()
                       {
                           ExternalSystemId = rhio.ExternalSystemId,
                           Name = rhio.Id,
                           IsDefault = rhio.IsDefault,
                           DirectProject = rhio.DirectProject,
                           Consent = (!rhio.Consent.HasValue) || rhio.Consent.Value
                       };
        }
    }
}
