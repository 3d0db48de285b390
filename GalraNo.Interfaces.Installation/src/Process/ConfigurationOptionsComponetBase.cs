/*
 * Base classes for installation steps that read and write configuration option values through an
 * IConfigOptionsRepository. DiscoveryServiceUrlComponentBase snapshots each endpoint URL option
 * named in ShareConstants.ServiceEnumToOptionNameMap so a derived step can restore it later. It
 * also wraps create, update and delete calls for the WebServicesDiscoveryUrl option and for single
 * service URL options. Configuration and DBRepository are assigned by derived classes; a helper
 * used before DBRepository is set throws NullReferenceException.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process
{
    public class ConfigurationOptionsComponetBase
    {
        protected const string app_name = "NGSHARE";
        protected const string instance_name = "GalraNoShare.WebServices";

        protected Tuple<bool, string> previousUrlState; 

        protected RosettaInstallConfiguration Configuration { get; set; }
        protected IConfigOptionsRepository DBRepository { get; set; }

        /// <summary>
        /// Returns the repository's pair unchanged; RevertToPreviousState reads Item1 as whether
        /// the option existed and Item2 as its value.
        /// </summary>
        protected Tuple<bool, string> ConfigOptionKeyExistsInDatabase(string keyName)
        {
            return DBRepository.GetOptionValue(keyName);
        }
    }

    public class DiscoveryServiceUrlComponentBase : ConfigurationOptionsComponetBase
    {
        Dictionary<string, Tuple<bool, string>> PreviousStateOfEndpointUrls = new Dictionary<string, Tuple<bool, string>>();

        protected void CapturePreviousState()
        {
            // Clearing first means a second capture replaces the earlier snapshot instead of
            // failing on duplicate keys; two enum entries mapping to the same option name would
            // still make Add throw ArgumentException.
            PreviousStateOfEndpointUrls.Clear();

            foreach (GalraNoServiceEnum key in GalraNo.Interfaces.Common.ShareConstants.ServiceEnumToOptionNameMap.Keys)
            {
                PreviousStateOfEndpointUrls.Add(GalraNo.Interfaces.Common.ShareConstants.ServiceEnumToOptionNameMap[key], ConfigOptionKeyExistsInDatabase(GalraNo.Interfaces.Common.ShareConstants.ServiceEnumToOptionNameMap[key]));
            }
        }

        protected void RevertToPreviousState()
        {
            foreach (string key_name in PreviousStateOfEndpointUrls.Keys)
            {
                Tuple<bool, string> url = PreviousStateOfEndpointUrls[key_name];
                // Options that existed get their captured value written back; options that were
                // absent at capture time are deleted.
                if (url.Item1)
                {
                    UpdateServiceUrl(key_name, url.Item2);
                }
                else
                {
                    RemoveServiceUrl(key_name);
                }
            }
        }

        protected void CreateDiscoveryServiceUrl()
        {
            // The value is derived from Configuration.DiscoveryServicePort through
            // ShareServiceUrlsHelper, so Configuration must be set first.
            DBRepository.CreateOptionValue("WebServicesDiscoveryUrl", ShareServiceUrlsHelper.GetShareDiscoveryUrl(Configuration.DiscoveryServicePort));
        }

        protected void UpdateDiscoveryServiceUrl()
        {
            DBRepository.UpdateOptionValue("WebServicesDiscoveryUrl", ShareServiceUrlsHelper.GetShareDiscoveryUrl(Configuration.DiscoveryServicePort));
        }

        protected void UpdateDiscoveryServiceUrl(string url)
        {
            DBRepository.UpdateOptionValue("WebServicesDiscoveryUrl", url);
        }

        protected void RemoveDiscoveryServiceUrl()
        {
            DBRepository.DeleteOptionValue("WebServicesDiscoveryUrl");
        }

        protected void CreateServiceUrl(string key_name, string url)
        {
            DBRepository.CreateOptionValue(key_name, url);
        }

        protected void UpdateServiceUrl(string key_name, string url)
        {
            DBRepository.UpdateOptionValue(key_name, url);
        }

        protected void RemoveServiceUrl(string key_name)
        {
            DBRepository.DeleteOptionValue(key_name);
        }
    }
}
