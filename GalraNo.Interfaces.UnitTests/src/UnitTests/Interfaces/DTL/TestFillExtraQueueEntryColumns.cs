/*
 * Tests Util.FillExtraQueueEntryColumns, which takes a queue entry by ref and an EZiREM document.
 * Each test adds a patient and a ProcessLabOrder queue entry for that patient, reloads the entry
 * through QueueEntryCollection, then loads an iREM test file and sets its ngPersonID node to the
 * new patient. The first test expects the call to set one specific ProviderID. The second uses a
 * file with one encounter and two orders and expects ProviderID to stay Guid.Empty.
 */
using System;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [ TestFixture ]
    internal class TestFillExtraQueueEntryColumns
    {
        private EZiREM iREM;
        private QueueEntry entry;
        private AgentInfo agentInfo = null;

        [ SetUp ]
        public void SetUp()
        {
            agentInfo = Helpers.CreateTestAgentInfo();
            // The iREM document is bound to this agent, which TearDown disposes.
            iREM = new EZiREM( agentInfo );
        }

        [ TearDown ]
        public void TearDown()
        {
            if( agentInfo == null ) return;
            agentInfo.Dispose();
            agentInfo = null;
        }

        [ Test ]
        public void Test_FillExtraQueueEntryColumns_MultipleEncounter()
        {
            Guid personId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Test_FillExtraQueueEntryColumns", false );
            Guid queueId = DBHelpers.AddQueueEntry( agentInfo, personId, Guid.Empty, Purpose.ProcessLabOrder, Guid.Empty, string.Empty );
            // Reloading by queueId gives an entry read back from the database instead of one built
            // in memory.
            QueueEntryCollection entries = new QueueEntryCollection( agentInfo, queueId );
            entry = entries[ 0 ];
            iREM.Load( "TestFiles\\LabOrderProcessor.iREM.xml" );
            // Setting ngPersonID ties the document to the patient added above.
            iREM.SetNodeValue( "/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString() );

            // entry is passed by ref, so the assertion reads whichever instance the call leaves in
            // the field.
            Util.FillExtraQueueEntryColumns( ref entry, iREM, true );

            // The comparison ignores case because Guid.ToString produces lower-case hex digits.
            Assert.That( entry.ProviderID.ToString().Equals( "19DC405C-EC14-4366-84B2-5891E8F7CCA0", StringComparison.OrdinalIgnoreCase ) );
            // Removes the patients added under the shared test last name.
            DBHelpers.RemovePatient( Helpers.LastName );
        }

        [ Test ]
        public void Test_FillExtraQueueEntryColumns_MultipleOrder()
        {
            Guid personId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Test_FillExtraQueueEntryColumns_MultipleOrder", false );
            Guid queueId = DBHelpers.AddQueueEntry( agentInfo, personId, Guid.Empty, Purpose.ProcessLabOrder, Guid.Empty, string.Empty );
            QueueEntryCollection entries = new QueueEntryCollection( agentInfo, queueId );
            entry = entries[ 0 ];
            iREM.Load( "TestFiles\\LabOrderProcessor_iREM_OneEncounter_TwoOrders.xml" );
            iREM.SetNodeValue( "/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString() );

            Util.FillExtraQueueEntryColumns( ref entry, iREM, true );

            Assert.That( entry.ProviderID.Equals( Guid.Empty ) );
            DBHelpers.RemovePatient( Helpers.LastName );
        }
    }
}
