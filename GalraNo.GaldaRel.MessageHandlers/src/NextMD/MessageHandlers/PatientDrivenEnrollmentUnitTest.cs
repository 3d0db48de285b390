namespace GalraNo.NextMD.MessageHandlers
{
    using System;
    using System.Collections.Generic;
    using GalraNo.NextMD.Data;
    using GalraNo.NextMD.Messages;

    /// <summary>
    /// Class for testing PatientDrivenEnrollmentUnitTest
    /// </summary>
    public sealed class PatientDrivenEnrollmentUnitTest : AutomatedTestBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the PatientDrivenEnrollmentUnitTest class
        /// </summary>
        /// <param name="clientDsn">the client odbc data source</param>
        /// <param name="serverDsn">the server odbc data source</param>
        /// <param name="handler">the message handler</param>
        /// <param name="cfgServer">Server's configuration</param>
        /// <param name="cfgClient">Client's configuration</param>
        public PatientDrivenEnrollmentUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion

        #region Server Messages

        /// <summary>
        /// Creates the messages on the server.
        /// </summary>
        /// <returns>returns a list of iNextMDMessage</returns>
        protected override List<iNextMDMessage> CreateServerMessages()
        {
            List<iNextMDMessage> messages = new List<iNextMDMessage>();
            using (ClientDatabaseConnection conn = this.GetServerDBConnection())
            {
                // Selects by this fixed identifier and reads up to 1000 rows, so the set depends
                // on data stored under that identifier.
                NextMDExportMessageCollection msgs = new NextMDExportMessageCollection(conn, "A1806816-926D-4F61-9D61-004FABEC1E67", 1000);
                foreach (NextMDExportMessage msg in msgs)
                {
                    // The collection is not restricted by type here, so this check limits the
                    // result to SELF_ENRL messages.
                    if (msg.Type == "SELF_ENRL")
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
