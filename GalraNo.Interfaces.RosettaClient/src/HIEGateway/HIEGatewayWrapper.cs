/*
 * Holds the HIE configuration URL and gateway user details for one gateway entry and exposes them
 * read-only. It also offers two actions: restarting IIS and showing a modal configuration dialog
 * that receives this wrapper.
 */
using System;
using GalraNo.Interfaces.RosettaClient.HIEGateway.UI;
using GalraNo.Hie.Gateway.Contracts;
using System.Diagnostics;
using GalraNo.Interfaces.RosettaClient.HIEGateway.ConfigFile;

namespace GalraNo.Interfaces.RosettaClient.HIEGateway
{
    public class HIEGatewayWrapper
    {
        private readonly string hieConfigUrl;
        private readonly GatewayUserDetails gatewayUserDetails;

        public HIEGatewayWrapper(string theHieConfigUrl, GatewayUserDetails gcwUserDetails)
        {
            // Null or empty URLs are rejected at construction, so ConfigUrl is never empty
            // afterwards; the user details are stored without any check.
            if(string.IsNullOrEmpty(theHieConfigUrl))
            {
                throw new Exception("HIE config URL is empty.");
            }
            this.hieConfigUrl = theHieConfigUrl;
            this.gatewayUserDetails = gcwUserDetails;
        }

        public String ConfigUrl
        {
            get
            {
                return this.hieConfigUrl;
            }
        }

        public String Name
        {
            get
            {
                return "HIE Gateway";
            }
        }

        public GatewayUserDetails GatewayUserDetails
        {
            get
            {
                return this.gatewayUserDetails;
            }
        }

		public void ResetIIS()
		{
			Process iisProcess = new Process();
			iisProcess.StartInfo.FileName = "iisreset.exe";
			// Starts iisreset.exe and returns at once, without waiting for it to finish or reading
			// its exit code.
			iisProcess.Start();
		}

        public void OpenConfigurationOptions()
        {
            HIEConfigurationForm form = new HIEConfigurationForm(this);
            form.ShowDialog();

        }
    }
}
