/*
 * Builds STATEMENT2 client messages for an automated online-statements test. A statement is parsed
 * from GaldaRel.Statements.1.xml using the client connection. If that throws, the error is logged
 * and a blank statement loaded with a fresh GUID is used instead. The one statement object is then
 * repointed and serialized into a message for each practice in the client database, and finally
 * into one more message for a fixed practice and person.
 */
using System;
using System.IO;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Statements;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class OnlineStatementsV2UnitTest : AutomatedTestBase
    {
        //==========
        public OnlineStatementsV2UnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        //==========
        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            // Base messages come first in the result.
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>(base.CreateClientMessages());

            // The file is read outside the try, so a missing file still aborts the method; only
            // the connection and the parsing fall back.
            string statementXML = File.ReadAllText(Path.Combine(UtilityFunctions.GetExecutableFolder(), @"Unit Tests\GaldaRel.Statements.1.xml"));
            NGWebStatement stmt = null;

            try
            {
                //Create a statement object from the file
                using (ClientDatabaseConnection dc = GetClientDBConnection())
                    stmt = new NGWebStatement(statementXML, dc);
            }
            catch (Exception ex)
            {
                //Something bad happened
                //Log it and create a "dummy" statement
                this.AddToLog("Error Parsing Statements XML file : " + ex.Message);
                stmt = new NGWebStatement();
                stmt.LoadData(Guid.NewGuid().ToString());
            }

            // A second connection is opened because the first was disposed right after parsing.
            using (ClientDatabaseConnection dc = GetClientDBConnection())
            {
                GaldaRelPracticesCollection practiceCollection = new GaldaRelPracticesCollection(dc);

                foreach (GaldaRelPractice practice in practiceCollection)
                {
                    //Create some statements
                    NGWebPersonCollection personCollection = new NGWebPersonCollection(dc, "95CEDFB1-E41B-4662-A976-54C68D4476F9", true);
                    // stmt is one shared object changed on every pass, so it must be serialized
                    // into this message before the next iteration overwrites NXPracticeId and
                    // PersonId.
                    stmt.NXPracticeId = practice.Id;
                    // This takes the first person of a collection queried with the same fixed GUID
                    // for every practice.
                    stmt.PersonId = personCollection[0].Id;

                    //Wrap the statement in a message
                    GaldaRelExportMessage msg = new GaldaRelExportMessage();
                    msg.Type = "STATEMENT2";
                    msg.NXPracticeGUID = practice.Id;
                    msg.Message = SerializationUtility.ToXml(stmt);
                    // The file name is built from the message's own Id: an Id of X gives X.xml.
                    msg.FileName = msg.Id + ".xml";
                    result.Add(msg);
                }

                // After the loop, the same statement is pointed at a fixed practice, and the
                // message below carries the same practice GUID.
                stmt.NXPracticeId = "9510C496-01F0-43ED-B579-F75EC9A2CE4D";
                stmt.PersonId = "BDA99894-7165-4DAB-A469-D37684FCADF1";
                GaldaRelExportMessage findMsg = new GaldaRelExportMessage();
                findMsg.Type = "STATEMENT2";
                findMsg.NXPracticeGUID = "9510C496-01F0-43ED-B579-F75EC9A2CE4D";
                findMsg.Message = SerializationUtility.ToXml(stmt);
                findMsg.FileName = findMsg.Id + ".xml";
                result.Add(findMsg);
            }
            return result;
        }
    }
}
