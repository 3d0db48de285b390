/*
 * Loads remote-service connection settings and the newest EPM version string from the database
 * when constructed, and exposes them as read-only properties. The constructor calls Retrieve,
 * which opens a DatabaseClient for the current process instance, reads one row and copies its
 * columns into the private fields. If the connection is not open, no row is returned or an
 * exception occurs, the fields keep their empty initial values.
 */
using System;
using System.Text;
using System.Data;
using GalraNo.RT.ErrorManager;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.RT.ComClient
{
    internal class RTSInfo
    {
        private Error errorLog = new Error();

        private string rTSUrl = string.Empty;
        private string userName = string.Empty;
        private string password = string.Empty;
        /// <summary>
        /// Retrieve never assigns this field, so Timeout always returns 600000.
        /// </summary>
        private int timeout = 600000; // 600 seconds: ten minutes
        private string proxyAddress = string.Empty;
        private string proxyUserName = string.Empty;
        private string proxyPassword = string.Empty;
        private string version = string.Empty;

        public RTSInfo()
        {
            // The success flag from Retrieve is discarded, so callers can only detect a failed
            // load through empty property values.
            Retrieve();
        }

        public string RTSUrl
        {
            get { return rTSUrl; }
        }

        public string UserName
        {
            get { return userName; }
        }

        public string Password
        {
            get { return password; }
        }

        public int Timeout
        {
            get { return timeout; }
        }

        public string ProxyAddress
        {
            get { return proxyAddress; }
        }

        public string ProxyUserName
        {
            get { return proxyUserName; }
        }

        public string ProxyPassword
        {
            get { return proxyPassword; }
        }

        public string Version
        {
            get { return version; }
        }

        private bool Retrieve()
        {
            bool status = false;
            try
            {
                using (DatabaseClient dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    if (dbConnect.DBConnection.State == ConnectionState.Open)
                    {
                        // Cross-joins rts_info with version and keeps the top row, ordered by the
                        // EPM version with the latest modify_timestamp, so the version column
                        // comes back beside the rts_info columns read below.
                        string sql = @"SELECT TOP 1 r.*, v.version FROM rts_info r, version v
                            WHERE v.product_id = 'EPM' ORDER BY v.modify_timestamp DESC;";

                        using (SmartDataTable sdt = new SmartDataTable(sql, dbConnect, Concurrency.PESSIMISTIC))
                        {
                            // An empty result leaves every field empty and returns false without
                            // logging.
                            if (sdt.Count != 0)
                            {
                                rTSUrl = sdt[0]["url"].GetString();
                                userName = sdt[0]["user_name"].GetString();
                                password = sdt[0]["password"].GetString();
                                proxyAddress = sdt[0]["proxy_address"].GetString();
                                proxyUserName = sdt[0]["proxy_user_name"].GetString();
                                proxyPassword = sdt[0]["proxy_password"].GetString();
                                version = sdt[0]["version"].GetString();
                                status = true;
                            }
                        }
                    }
                    else
                    {
                        errorLog.Log("Uanble To Open A Database Connection. Connection.State: " + dbConnect.DBConnection.State, "RTSInfo", "Retreive");
                        status = false;
                    }
                }
            }
            catch (Exception ex)
            {
                // Fields assigned before an exception keep their new values, so a failure partway
                // through the reads can leave a partial set of settings.
                errorLog.Log("[Error in ComClient.Outbox.Retrieve]: " + ex.Message, "RTSInfo", "Retrieve");
                status = false;
            }

            return status;
        }

    }
}
