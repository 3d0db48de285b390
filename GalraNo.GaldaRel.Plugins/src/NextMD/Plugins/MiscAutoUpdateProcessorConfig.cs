/*
 * Configures a queue processor that polls daily and, on save, writes the proxy server address to
 * ProxyServer.xml in the executable folder before saving the base settings. The constructor that
 * takes a data source enables the processor. SetDefaultValues reapplies the daily interval and the
 * enabled flag after the base defaults. Save turns any exception into a logged failure without
 * showing a GUI.
 */
using System;
using System.IO;
using System.Text;
using System.Xml;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Properties;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Transport;
using GalraNo.NextMD.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

namespace GalraNo.NextMD.Plugins
{
    [Serializable]
    [GlobalizedCategory("CategoryMisc", typeof(MiscAutoUpdateProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedDescription("DescriptionAutoUpdate", typeof(MiscAutoUpdateProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedName("NameAutoUpdate", typeof(MiscAutoUpdateProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    public class MiscAutoUpdateProcessorConfig : QueueProcessorConfigClient
    {
        public MiscAutoUpdateProcessorConfig()
        {
        }

        public MiscAutoUpdateProcessorConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Resources.NameAutoUpdate, instanceName)
        {
            Enabled = true;
        }

        protected override void SetDefaultValues()
        {
            // Base defaults are applied first, so the daily interval, period of 1 and enabled flag
            // set here replace them.
            base.SetDefaultValues();
            base.Interval = PollingInterval.Daily;
            base.PollingPeriod = 1;
            base.Enabled = true;
        }

        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool blnReturn = true;
            try
            {
                // The path is fixed to the executable folder, so every instance of this config on
                // the machine writes the same file.
                string path = string.Concat(UtilityFunctions.GetExecutableFolder(true), "ProxyServer.xml");
                FileInfo fi = new FileInfo(path);
               
                if(fi != null)
                {
                    // The old file is removed before writing. FileInfo.Delete does nothing when no
                    // file exists, so a first save still proceeds.
                    fi.Delete();
                    
                }
                XmlTextWriter w = new XmlTextWriter(path, System.Text.Encoding.UTF8);
                w.WriteStartDocument();
                w.WriteStartElement("config");
                w.WriteStartElement("ProxyServer");
                w.WriteElementString("ProxyServerAddress", ProxyServerAddress);
                w.WriteEndElement();
                w.WriteEndElement();
                w.WriteEndDocument();
                w.Close();
                // The base settings are saved only after the XML is written. If writing throws,
                // the base save is skipped and false is returned.
                blnReturn = base.Save(ref cdb);

            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                // Failures are logged and Save reports failure.
                blnReturn = false;
            }
            return blnReturn;
        }
    }
}
