/*
 * Defines three automated tests around NGENROLL enrollment messages, each feeding messages to
 * AutomatedTestBase through its creation hooks. The first takes the base's client messages,
 * deserializes an NGWebEnrollment from enrollment.xml, adds two email addresses and wraps the
 * serialized result in a new NGENROLL export message. The second appends a complete export message
 * deserialized from enrollment.briralia.xml. The third reads queued NGENROLL exports from the
 * client database, and from the server database through a collection that is also given a fixed
 * GUID string.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class NGWebEnrollmentHandlerUnitTest : AutomatedTestBase
    {
        //==========
       public NGWebEnrollmentHandlerUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        //==========
       protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            // The base's messages are copied into a new list so that the added message comes after
            // them.
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>(base.CreateClientMessages());

            string msgXML = System.IO.File.ReadAllText(System.IO.Path.Combine(UtilityFunctions.GetExecutableFolder(), @"Unit Tests\enrollment.xml"));
            NGWebEnrollment msg = (NGWebEnrollment)SerializationUtility.FromXml(ref msgXML, typeof(NGWebEnrollment));

            //Add two email addresses
            msg.Person.EmailAddresses.Add(new NGWebEmailAddress(msg.Person, "5555550100@VTEXT.COM", "Text Message Email Address", true, NGWebEmailFormat.Text, "1"));
            msg.Person.EmailAddresses.Add(new NGWebEmailAddress(msg.Person, "test.user@mail.example", "Plain Text Email Address", true, NGWebEmailFormat.PlainText, "2"));

            GaldaRelExportMessage enrollmentMessage = new GaldaRelExportMessage();
            enrollmentMessage.Type = "NGENROLL";
            // The practice ID comes from the helper's current practice rather than from the
            // deserialized enrollment.
            enrollmentMessage.NXPracticeGUID = AutomatedTestBaseHelper.CurrentPractice().Id;
            // Serialization happens after the addresses are added, so both addresses are part of
            // the message body.
            enrollmentMessage.Message = SerializationUtility.ToXml(msg);
            result.Add(enrollmentMessage);

            return result;
        }
    }

    public sealed class NGWebEnrollmentHandlerUnitTestBriralia : AutomatedTestBase
    {
        //==========
        public NGWebEnrollmentHandlerUnitTestBriralia(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        //==========
        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>(base.CreateClientMessages());

            string msgXML = System.IO.File.ReadAllText(System.IO.Path.Combine(UtilityFunctions.GetExecutableFolder(), @"Unit Tests\enrollment.briralia.xml"));
            // Unlike the first test, this file holds a whole export message, so its Type and
            // practice are whatever the XML contains.
            GaldaRelExportMessage msg = (GaldaRelExportMessage)SerializationUtility.FromXml(ref msgXML, typeof(GaldaRelExportMessage));
            result.Add(msg);

            return result;
        }
    }

    public sealed class NGWebEnrollmentHandlerUnitTestV2 : AutomatedTestBase
    {
        public NGWebEnrollmentHandlerUnitTestV2(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            // This variant does not start from the base's client messages; it returns only the
            // NGENROLL exports found in the client database.
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection dc = GetClientDBConnection())
            {
                GaldaRelExportMessageCollection msgs = new GaldaRelExportMessageCollection(dc, 100);

                foreach (GaldaRelExportMessage msg in msgs)
                {
                    if (msg.Type == "NGENROLL")
                        result.Add(msg);
                }
            }
            return result;
        }

        protected override List<iGaldaRelMessage> CreateServerMessages()
        {
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>();
            using (ClientDatabaseConnection dc = GetServerDBConnection())
            {
                // Unlike the client side, this collection also receives a fixed GUID string; the
                // NGENROLL filter still applies to whatever it returns.
                GaldaRelExportMessageCollection msgs = new GaldaRelExportMessageCollection(dc, "A1806816-926D-4F61-9D61-004FABEC1E67", 100);

                foreach (GaldaRelExportMessage msg in msgs)
                {
                    if (msg.Type == "NGENROLL")
                        result.Add(msg);
                }
            }
            return result;
        }
    }
}
