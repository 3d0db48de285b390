/*
 * Builds STATEMENT2 client messages from hard-coded practice IDs and patient entity IDs rather
 * than from database rows. One blank statement, loaded with a new GUID, is reused for every pair,
 * and one message is appended per practice and entity combination after the base's messages. With
 * one ID in each list, that adds a single message.
 */
using System;
using System.IO;
using System.Linq;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Statements;
using GalraNo.GaldaRel.CommServiceObjs;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class OnlineStatementsV3UnitTest : AutomatedTestBase
    {
        //==========
        public OnlineStatementsV3UnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        //==========
        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            // old entities in use, which we should find statements for
            List<string> patEntityIds = new List<string>();
            List<string> practIds = new List<string>();

            patEntityIds.Add("D97ED531-4A78-4F55-8F4E-F18ACCD7AC93");
            practIds.Add("9510C496-01F0-43ED-B579-F75EC9A2CE4D");

            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>(base.CreateClientMessages());

            string statementXML = File.ReadAllText(Path.Combine(UtilityFunctions.GetExecutableFolder(), @"Unit Tests\GaldaRel.Statements.1.xml"));
            NGWebStatement stmt = new NGWebStatement();
            stmt.LoadData(Guid.NewGuid().ToString());

            using (ClientDatabaseConnection dc = GetClientDBConnection())
            {
                new GaldaRelPracticesCollection(dc);

                // The nested loops form a cross product: two practices and three entities would
                // give six messages.
                foreach (var practiceId in practIds.ToArray()) { foreach(var patEntityId in patEntityIds.ToArray()) { 

                    stmt.NXPracticeId = practiceId;
                    stmt.PersonId = patEntityId;

                    //Wrap the statement in a message
                    GaldaRelExportMessage msg = new GaldaRelExportMessage();
                    msg.Type = "STATEMENT2";
                    msg.NXPracticeGUID = practiceId;
                    // The statement is serialized on every pass because stmt is shared and its IDs
                    // change in the next iteration.
                    msg.Message = SerializationUtility.ToXml(stmt);
                    msg.FileName = msg.Id + ".xml";
                    result.Add(msg);
                }}

            }
            return result;
        }
    }
}
