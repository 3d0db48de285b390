namespace GalraNo.NextMD.MessageHandlers
{
    using System;
    using System.Collections.Generic;
    using GalraNo.NextMD.Data;
    using GalraNo.NextMD.Messages;

    /// <summary>
    /// Class for testing UpdateDocumentReadStatus
    /// </summary>
    public sealed class UpdateDocumentReadStatus : AutomatedTestBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the UpdateDocumentReadStatus class
        /// </summary>
        /// <param name="clientDsn">the client odbc data source</param>
        /// <param name="serverDsn">the server odbc data source</param>
        /// <param name="handler">the message handler</param>
        /// <param name="cfgServer">Server's configuration</param>
        /// <param name="cfgClient">Client's configuration</param>
        public UpdateDocumentReadStatus(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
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
                // Reads up to 100 export messages of type DOC_HIST.
                NextMDExportMessageCollection msgs = new NextMDExportMessageCollection(conn, 100, new string[] { "DOC_HIST" });
                foreach (NextMDExportMessage msg in msgs)
                {
                    // Repeats the type check so the result holds only DOC_HIST messages even if
                    // the collection returns other types.
                    if (msg.Type == "DOC_HIST")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
        #endregion

        #region Server Messages

        /// <summary>
        /// Creates server messages
        /// </summary>
        /// <returns>returns list of iNextMDMessage</returns>
        protected override List<iNextMDMessage> CreateServerMessages()
        {
            List<iNextMDMessage> messages = new List<iNextMDMessage>();

            using (ClientDatabaseConnection conn = this.GetServerDBConnection())
            {
                // On the server the type is passed to the collection and only 5 rows are read,
                // fewer than on the client side.
                NextMDExportMessageCollection msgs = new NextMDExportMessageCollection(conn, 5, new string[] { "DOC_HIST" });
                foreach (NextMDExportMessage msg in msgs)
                {
                    // Repeats the type check so the result holds only DOC_HIST messages even if
                    // the collection returns other types.
                    if (msg.Type == "DOC_HIST")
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
