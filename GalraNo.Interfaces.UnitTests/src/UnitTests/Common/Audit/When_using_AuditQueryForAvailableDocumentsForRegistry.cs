/*
 * Builds the audit message for a registry's query for available documents and checks its parts.
 * setupContext builds the object under test from fixed strings and puts a mocked
 * IEventTypeCodeFormatter in its place. The mock expects two Fill calls with
 * QueryForAvailableDocuments and returns an empty CodedValueType. act then calls Build once. Each
 * test reads the output through Result, which returns sut.AuditMessage.
 */
using System;
using System.Linq;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public class When_using_AuditQueryForAvailableDocumentsForRegistry
        :
            TestContext<AuditQueryForAvailableDocumentsForRegistry>
    {
        public override void setupContext()
        {
            sut = new AuditQueryForAvailableDocumentsForRegistry(true, "userId", "enterpriseId", "processName",
                                                                 "destinationUrl", "formattedEmpi", "storedQueryId",
                                                                 "base64AdhocQueryRequest");

            // Repeat.Twice makes VerifyAllExpectations in the test below fail unless Fill is
            // called exactly twice with this transaction.
            Mocked<IEventTypeCodeFormatter>()
                .Expect(f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.QueryForAvailableDocuments)))
                .Repeat.Twice();

            // The stub gives the formatter a non-null CodedValueType to hand back whenever that
            // property is read.
            Mocked<IEventTypeCodeFormatter>().Stub(f => f.CodedValueType)
                .Return(new CodedValueType());
            // Assigned before act so that Fill calls made through this property during Build reach
            // the mock and are counted.
            sut.EventTypeCodeFormatter = Mocked<IEventTypeCodeFormatter>();
        }

        public override void act()
        {
            sut.Build();
        }

        [Test]
        public void Should_build_Base()
        {
            Result.EventIdentification.ShouldNotBeNull();
        }

        [Test]
        public void Should_override_EventCode_using_EventTypeCodeFormatter()
        {
            Mocked<IEventTypeCodeFormatter>()
                .VerifyAllExpectations();
        }

        [Test]
        public void Should_set_Source()
        {
            AuditTestHelpers.AssertSource(Result);
        }

        [Test]
        public void Should_set_Destination()
        {
            AuditTestHelpers.AssertDestination(Result);
        }

        [Test]
        public void Should_set_Patient()
        {
            AuditTestHelpers.AssertPatient(Result);
        }

        [Test]
        public void Should_set_AuditingSystem()
        {
            AuditTestHelpers.AssertAuditingSystem(Result);
        }

        [Test]
        public void Should_set_QueryParameters()
        {
            // Single throws unless exactly one participant object has the stored query id, so both
            // a missing and a duplicated entry fail the test.
            var poi = Result.ParticipantObjectIdentification
                .Single(p => p.ParticipantObjectID == "storedQueryId");

            // The Specified flags are asserted next to each value, so both the byte and the flag
            // saying it is present must be set.
            poi.ParticipantObjectTypeCode.ShouldBeEqualTo((byte) 2);
            poi.ParticipantObjectTypeCodeSpecified.ShouldBeTrue();
            poi.ParticipantObjectTypeCodeRole.ShouldBeEqualTo((byte) 24);
            poi.ParticipantObjectTypeCodeRoleSpecified.ShouldBeTrue();
            // After this, Item is compared with the bytes of the request string from
            // Encoding.Default, with both sides cast to object.
            poi.ParticipantObjectIDTypeCode.ShouldNotBeNull();
            ((object) poi.Item).ShouldBeEqualTo((object) System.Text.Encoding.Default.GetBytes("base64AdhocQueryRequest"));
        }

        /// <summary>
        /// Lets every test read sut.AuditMessage as it stands after Build.
        /// </summary>
        public AuditMessage Result
        {
            get { return sut.AuditMessage; }
        }
    }
}
