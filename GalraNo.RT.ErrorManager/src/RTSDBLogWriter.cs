/*
 * Writes queued log messages into a database table, one row each. Every row carries the database
 * id, transaction GUID and batch id that Trace.Log puts in each message's extra information under
 * the keys database_id, transaction_guid and batch_id.
 */
using GalraNo.Core.Logging;
using GalraNo.Data;
using System;
using System.Collections;

namespace GalraNo.RT.ErrorManager
{
    public class RTSDBLogWriter: DBLogWriter
    {
        public RTSDBLogWriter(string logName, string tableName, string DSN)
            : base(logName, tableName, DSN)
        { 
        }

        protected override void WriteDBMessage(QueueMsg msg)
        {
            try
            {
                string databaseId = "";
                Guid transactionGuid = Guid.Empty;
                Guid batchId = Guid.Empty;

                // A message without extra information is stored with an empty database id and
                // Guid.Empty for both identifiers. A non-null value that is not a Hashtable throws
                // on the cast and, like any other failure, drops the message.
                if (msg.extraInfo != null)
                {
                    databaseId = new SmartValue(((Hashtable)msg.extraInfo)["database_id"]).GetString();
                    transactionGuid = new SmartValue(((Hashtable)msg.extraInfo)["transaction_guid"]).GetSysGuid();
                    batchId = new SmartValue(((Hashtable)msg.extraInfo)["batch_id"]).GetSysGuid();
                }
                // The table name is joined into the SQL text, while every value travels as a
                // parameter.
                using (DBCommand cmd = dbClient.CreateDBCommand("INSERT INTO " + tableName
                                                                + "(LogName, MessageTime, LogLevel, MessageText, database_id, transaction_guid, batch_id) "
                                                                + "VALUES(@logName, @messageTime, @logLevel, @messageText, @database_id, @transaction_guid, @batch_id)",
                                                            new SmartParam("@logName", logName),
                                                            new SmartParam("@messageTime", msg.dateTime),
                                                            new SmartParam("@logLevel", msg.level.ToString()),
                                                            new SmartParam("@messageText", msg.msg),
                                                            new SmartParam("@database_id", databaseId),
                                                            new SmartParam("@transaction_guid", transactionGuid),
                                                            new SmartParam("@batch_id", batchId)))
                {
                    cmd.ExecuteNonQueryNoLogging();
                }
            }
            catch (Exception ex)
            {
                // Any failure, including a failed insert, is swallowed here and the message is
                // dropped.
                return;
            }
        }
    }
}
