/*
 * Builds the web API URL from the machine's host name and the configured port, and creates,
 * updates or deletes it under a single option key.
 */
using GalraNo.Interfaces.Installation.Configuration.Install;
using System.Net;

namespace GalraNo.Interfaces.Installation.Process
{
    public class RosettaWebApiUrlComponentBase : ConfigurationOptionsComponetBase
    {
        protected const string RosettaWebApiUrlKeyName = "RosettaWebApiUrl";

        protected string GetRosettaWebApiUrl()
        {
            return string.Format("http://{0}:{1}/", Dns.GetHostName(), Configuration.RosettaWebApiPort);
        }

        protected void CreateRosettaWebApiUrl()
        {
            DBRepository.CreateOptionValue(RosettaWebApiUrlKeyName, GetRosettaWebApiUrl());
        }

        protected void UpdateRosettaWebApiUrl()
        {
            DBRepository.UpdateOptionValue(RosettaWebApiUrlKeyName, GetRosettaWebApiUrl());
        }

        /// <summary>
        /// Writes the given value as is, so a caller can restore an earlier URL instead of the
        /// computed one.
        /// </summary>
        protected void UpdateRosettaWebApiUrl(string url)
        {
            DBRepository.UpdateOptionValue(RosettaWebApiUrlKeyName, url);
        }

        protected void RemoveRosettaWebApiUrl()
        {            
            DBRepository.DeleteOptionValue(RosettaWebApiUrlKeyName);
        }
    }
}
