/*
 * Runs the shared PIX audit checks from When_using_AuditPixBase against an AuditPIXConsumer built
 * with the query text "query". It adds checks for the human requestor, the patient and the query
 * participant object. The participant object ID type code formatter is mocked so that this object
 * can be located by its code.
 */
using System.Linq;
using System.Text;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Interfaces.UnitTests.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTest.Common.Audit
{
    public class When_using_AuditPixConsumer : When_using_AuditPixBase<AuditPIXConsumer>
    {
        protected override void CreateSut()
        {
            // "query" is the query text that Should_set_Query later reads back from the
            // participant object.
            sut = new AuditPIXConsumer(true, "userId", "enterpriseId", "processName",
                    "sendingFacility", "sendingApplication",
                    "receivingFacility", "receivingApplication",
                    "formattedEmpi", "query", Hl7Version.TwoFiveOne);
        }

        [Test]
        public void Should_build_Base()
        {
            sut.AuditMessage.EventIdentification.ShouldNotBeNull();
        }

        [Test]
        public void Should_set_HumanRequestor()
        {
            AuditTestHelpers.AssertHumanReqestor(sut.AuditMessage);
        }

        [Test]
        public void Should_set_Query()
        {
            // "querypoi" is the code supplied by the stub below, and Single fails if that code is
            // missing or repeated.
            var queryPoi = sut.AuditMessage.ParticipantObjectIdentification.Single(poi => poi.ParticipantObjectIDTypeCode.code == "querypoi");
            queryPoi.ParticipantObjectTypeCode.ShouldBeEqualTo((byte)2);
            queryPoi.ParticipantObjectTypeCodeSpecified.ShouldBeTrue();
            queryPoi.ParticipantObjectTypeCodeRole.ShouldBeEqualTo((byte)24);
            queryPoi.ParticipantObjectTypeCodeRoleSpecified.ShouldBeTrue();
            queryPoi.ParticipantObjectIDTypeCode.ShouldNotBeNull();
            // Item holds the query as ASCII bytes, so decoding it must give back the original
            // "query".
            var queryString = Encoding.ASCII.GetString((byte[])queryPoi.Item);
            queryString.ShouldBeEqualTo("query");
        }

        protected override void SetupParticipantObjectIdTypeCodeFormatterMock()
        {
            // Expects the formatter to be filled for the PIX query transaction, and its
            // CodedValueType is stubbed so the query object carries the "querypoi" code.
            Mocked<IParticipantObjectIdTypeCodeFormatter>().Expect(f => f.Fill(Arg.Is(ItiTransaction.ItiTransactionPixQuery)));
            Mocked<IParticipantObjectIdTypeCodeFormatter>().Stub(f => f.CodedValueType).Return(new CodedValueType { code = "querypoi" });
        }

        [Test]
        public void Should_set_Patient()
        {
            AuditTestHelpers.AssertPatient(sut.AuditMessage);
        }
    }
}
