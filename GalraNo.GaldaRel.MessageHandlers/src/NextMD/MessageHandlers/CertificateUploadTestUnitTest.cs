namespace GalraNo.NextMD.MessageHandlers
{
    using System;
    using System.Collections.Generic;
    using GalraNo.NextMD.Data;
    using GalraNo.NextMD.Messages;

    /// <summary>
    /// Class for testing CertificateUploadTestUnitTest
    /// </summary>
    public sealed class CertificateUploadTestUnitTest : AutomatedTestBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the CertificateUploadTestUnitTest class
        /// </summary>
        /// <param name="clientDsn">the client odbc data source</param>
        /// <param name="serverDsn">the server odbc data source</param>
        /// <param name="handler">the message handler</param>
        /// <param name="cfgServer">Server's configuration</param>
        /// <param name="cfgClient">Client's configuration</param>
        public CertificateUploadTestUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion

        #region Client Messages

        /// <summary>
        /// Creates the messages on the client.
        /// </summary>
        /// <returns>returns a list of iNextMDMessage</returns>
        protected override List<iNextMDMessage> CreateClientMessages()
        {
            List<iNextMDMessage> messages = new List<iNextMDMessage>();

            using (ClientDatabaseConnection conn = this.GetClientDBConnection())
            {
                // Reads the first 100 export messages of any type; SYNC_CERT messages beyond them
                // are not seen in this run.
                NextMDExportMessageCollection msgs = new NextMDExportMessageCollection(conn, 100);
                foreach (NextMDExportMessage msg in msgs)
                {
                    // The filter works on exact, case-sensitive string equality; a type that
                    // differs in case or padding is skipped.
                    if (msg.Type == "SYNC_CERT")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
        #endregion
    }
}
