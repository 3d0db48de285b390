namespace GalraNo.NextMD.MessageHandlers
{
    using System;
    using System.Collections.Generic;
    using GalraNo.NextMD.Data;
    using GalraNo.NextMD.Messages;

    /// <summary>
    /// Class for testing AddObjectNoteRemotelyUnitTest1
    /// </summary>
    public sealed class AddObjectNoteRemotelyUnitTest1 : AutomatedTestBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the AddObjectNoteRemotelyUnitTest1 class
        /// </summary>
        /// <param name="clientDsn">the client odbc data source</param>
        /// <param name="serverDsn">the server odbc data source</param>
        /// <param name="handler">the message handler</param>
        /// <param name="cfgServer">Server's configuration</param>
        /// <param name="cfgClient">Client's configuration</param>
        public AddObjectNoteRemotelyUnitTest1(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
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
                // Reads the first 100 export messages of any type, so ADD_NOTE rows beyond them
                // are missed.
                NextMDExportMessageCollection msgs = new NextMDExportMessageCollection(conn, 100);
                foreach (NextMDExportMessage msg in msgs)
                {
                    // The collection is not filtered by type, so this check is the only thing that
                    // keeps other types out.
                    if (msg.Type == "ADD_NOTE")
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
                // The server collection is given the type and a limit of 5, unlike the client
                // side, which reads 100 rows of any type.
                NextMDExportMessageCollection msgs = new NextMDExportMessageCollection(conn, 5, new string[] { "ADD_NOTE" });
                foreach (NextMDExportMessage msg in msgs)
                {
                    // Repeats the type check so the result holds only ADD_NOTE messages.
                    if (msg.Type == "ADD_NOTE")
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
