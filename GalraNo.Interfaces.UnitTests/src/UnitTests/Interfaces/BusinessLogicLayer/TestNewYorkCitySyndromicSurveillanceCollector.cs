/*
 * Tests NewYorkCitySyndromicSurveillanceCollector against a queue entry whose parameters hold a
 * date range and visit counts per day and age range. Init builds a synchronous export agent with
 * its options and an iREM whose header purpose is set to NYC syndromic surveillance. The test
 * queues the entry, runs Collect, validates the document and checks both the number of encounter
 * nodes and selected counts. TearDown removes the test patients.
 */
using System;
using System.Collections;

using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
	[TestFixture]
    public class TestNewYorkCitySyndromicSurveillanceCollector
    {
        /// <summary>
        /// The range 20150208 to 20150210 covers totalDays 3, but counts exist only for 20150209
        /// and 20150210. This lets the test check how a day without data is emitted. The token
        /// replaceProviderId is replaced with DBHelpers.ProviderId before queuing.
        /// </summary>
        private const string Parameters = @"
            <nycSyndromic>
	            <providerId>replaceProviderId</providerId>
	            <startDate>20150208</startDate>
	            <endDate>20150210</endDate>
	            <totalDays>3</totalDays>
	            <encounter date='20150209'>
		            <ageRange rangeId='AG1'>
			            <visits>1</visits>
			            <fluVisits>0</fluVisits>
		            </ageRange>
		            <ageRange rangeId='AG2'>
			            <visits>5</visits>
			            <fluVisits>4</fluVisits>
		            </ageRange>
	            </encounter>
	            <encounter date='20150210'>
		            <ageRange rangeId='AG1'>
			            <visits>1</visits>
			            <fluVisits>0</fluVisits>
		            </ageRange>
		            <ageRange rangeId='AG2'>
			            <visits>3</visits>
			            <fluVisits>0</fluVisits>
		            </ageRange>
	            </encounter>
            </nycSyndromic>";
        private AgentInfo agentInfo;
        private EZiREM iREM;

        [TearDown]
        public void TearDown()
        {
			DBHelpers.RemovePatient( Helpers.LastName );
        }

        [SetUp]
        public void Init()
        {
            // Synchronous processing, unlike the background agent in the master file test.
            agentInfo = new AgentInfo( Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Export, AgentBehaviorInfo.DTLFormatEnum.None, AgentBehaviorInfo.ProcessingTypeEnum.Synchronous );
            agentInfo.Options["Practice_Id"] = new NGValue( "0001" );
			agentInfo.Options["Enterprise_Id"] = new NGValue( "00001" );
            agentInfo.Options["Interface_User_Id"] = new NGValue( 0 );
            agentInfo.Options["External_System_Name"] = new NGValue( "Orchard" );
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue( "No" );
            agentInfo.Options["Practice_Options"] = new NGValue( "DefaultPractice" );
            agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue( "No" );
            agentInfo.Options["Use_Code_Xref"] = new NGValue( "No" );
            agentInfo.Options["Export_Changed_By_Interface"] = new NGValue( "Yes" );
            agentInfo.Options["Export_Patient_Updated"] = new NGValue( "Yes" );
            agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = new NGValue( "No" );
            agentInfo.Options["Export_Billable_Encounter"] = new NGValue( "Ignore" );
            agentInfo.Options["Export_Clinical_Encounter"] = new NGValue( "Ignore" );
            agentInfo.Options["Provider_To_Send"] = new NGValue( new ArrayList() );

            iREM = new EZiREM( agentInfo );
            // The collector works on a document whose header purpose names this report.
            iREM.SetNodeValue( "/iREM/header/purpose", Purpose.NewYorkCitySyndromicSurveillance.ToString() );
        }

        [Test]
        public void TestNYCSyndromicSurveillanceCollector()
        {
            // The person, encounter and clinical ids are Guid.Empty; the parameters XML is the
            // entry's payload and the provider id is passed as the last argument.
            var eqid = DBHelpers.AddQueueEntry( agentInfo, Guid.Empty, Guid.Empty, Purpose.NewYorkCitySyndromicSurveillance, Guid.Empty,
                Parameters.Replace( "replaceProviderId", DBHelpers.ProviderId.ToString() ),
                String.Empty, QueueEntryState.State.Pending, String.Empty, String.Empty, String.Empty, DBHelpers.ProviderId );
            var qec = new QueueEntryCollection( agentInfo, eqid );
            var qe = qec[0];

            var nycssc = new NewYorkCitySyndromicSurveillanceCollector( agentInfo );
            nycssc.Collect( iREM, qe );

            // The document is validated before any of its nodes are read.
            iREM.Validate();
            var actualEncNodeCount = iREM.GetNodes( "/iREM/NewYorkCitySyndromicInformation/encounters/encounter" ).Count;
            // 3 is one encounter per day from 20150208 to 20150210 inclusive, matching totalDays,
            // even though the parameters list only two dates.
            Assert.AreEqual( 3, actualEncNodeCount, string.Format( "Expected there to be 3 encounters but there was {0}.", actualEncNodeCount ) );

            // 20150208 has no data in Parameters, so expecting 0 visits and 0 flu visits checks
            // that the missing day is filled with zero counts. In the output, ageRange is a child
            // element, while in the input it is an attribute.
            var visits1 = iREM.GetNGValue( "/iREM/NewYorkCitySyndromicInformation/encounters/encounter[date='20150208']/ageRanges/ageRange[ageRange='AG1']/visits" ).GetInt32();
            var fluVisits1 = iREM.GetNGValue( "/iREM/NewYorkCitySyndromicInformation/encounters/encounter[date='20150208']/ageRanges/ageRange[ageRange='AG1']/fluVisits" ).GetInt32();
            Assert.AreEqual( 0, visits1, string.Format( "Expected there to be 0 vists for 20150808 but there was {0}.", visits1 ) );
            Assert.AreEqual( 0, fluVisits1, string.Format( "Expected there to be 0 flu vists for 20150808 but there was {0}.", fluVisits1 ) );

            // For 20150209, AG2 the input gives visits 5 and fluVisits 4, so the collector must
            // copy these values through unchanged.
            var visits2 = iREM.GetNGValue( "/iREM/NewYorkCitySyndromicInformation/encounters/encounter[date='20150209']/ageRanges/ageRange[ageRange='AG2']/visits" ).GetInt32();
            var fluVisits2 = iREM.GetNGValue( "/iREM/NewYorkCitySyndromicInformation/encounters/encounter[date='20150209']/ageRanges/ageRange[ageRange='AG2']/fluVisits" ).GetInt32();
            Assert.AreEqual( 5, visits2, string.Format( "Expected there to be 0 vists for 20150808 but there was {0}.", visits2 ) );
            Assert.AreEqual( 4, fluVisits2, string.Format( "Expected there to be 0 flu vists for 20150808 but there was {0}.", fluVisits2 ) );
        }
    }
}
