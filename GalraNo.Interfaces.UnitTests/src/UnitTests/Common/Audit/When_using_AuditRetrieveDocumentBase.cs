/*
 * Shared tests for audit messages built by AuditRetrieveDocument subclasses. setupContext
 * delegates to CreateSut, act runs Build, and the tests read AuditMessage through Result. They
 * check that event identification is present and that the event-type formatter mock met its
 * expectations. They also find source and destination participants by network access point and
 * check the two document entries "one" and "two". A derived sut must use "destinationUrl",
 * "processName", "repositoryId" and "homeCommunityId".
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Text;
using GalraNo.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public abstract class When_using_AuditRetrieveDocumentBase<T> : TestContext<T> where T : AuditRetrieveDocument
    {
        /// <summary>
        /// Called from setupContext, so a derived class builds and wires its sut here before act
        /// runs Build.
        /// </summary>
        public abstract void CreateSut();

        public override void setupContext()
        {
            CreateSut();
        }

        public override void act()
        {
            sut.Build();
        }

        public AuditMessage Result
        {
            // Read after Build, so it is the message this fixture builds.
            get { return sut.AuditMessage; }
        }

        [Test]
        public void Should_build_Base()
        {
            Result.EventIdentification.ShouldNotBeNull();
        }

        [Test]
        public void Should_override_EventIdentification_EventCode()
        {
            Mocked<IEventTypeCodeFormatter>().VerifyAllExpectations();
        }

        [Test]
        public void Should_set_Source()
        {
            // Single throws unless exactly one participant's access point equals the local IP
            // address; the as cast yields null for another type, which the next line rejects.
            var source = Result.ActiveParticipant.Single(ap => ap.NetworkAccessPointID == Utils.GetIPAddress()) as AuditMessageActiveParticipant;

            source.ShouldNotBeNull();
            // The expected user id is the current process id, an @, and the machine name, for
            // example 4321@HOST.
            source.UserID.ShouldBeEqualTo( "{0}@{1}".FormatString(Process.GetCurrentProcess().Id, Environment.MachineName));
            source.AlternativeUserID.ShouldBeEqualTo(Utils.GetMachineName());
            // The source is never the requestor; the destination below is.
            source.UserIsRequestor.ShouldBeFalse();
            source.NetworkAccessPointTypeCode.ShouldBeEqualByValueTo(AuditMessageActiveParticipantNetworkAccessPointTypeCode.IPAddress);
            source.NetworkAccessPointTypeCodeSpecified.ShouldBeTrue();
        }

        [Test]
        public void Should_set_Destination()
        {
            // The destination is found by its URL, so the sut must use "destinationUrl" as the
            // destination and "processName" as the process name.
            var source = Result.ActiveParticipant.Single(ap => ap.NetworkAccessPointID == "destinationUrl") as AuditMessageActiveParticipant;

            source.ShouldNotBeNull();
            source.UserID.ShouldBeEqualTo("destinationUrl");
            source.UserIsRequestor.ShouldBeTrue();
            source.AlternativeUserID.ShouldBeEqualTo("processName");
            source.NetworkAccessPointID.ShouldBeEqualTo("destinationUrl");
            source.NetworkAccessPointTypeCode.ShouldBeEqualTo(AuditMessageActiveParticipantNetworkAccessPointTypeCode.IPAddress);
            source.NetworkAccessPointTypeCodeSpecified.ShouldBeEqualTo(true);
        }

        [Test]
        public void Should_set_AuditingSystem()
        {
            AuditTestHelpers.AssertAuditingSystem(Result);
        }

        [Test]
        public void Should_set_first_Document()
        {
           // Single fails if "one" is missing or appears twice, so each document id must produce
           // exactly one entry.
           var doc =  Result.ParticipantObjectIdentification.Single( poi => poi.ParticipantObjectID == "one");

            AssertDocumentParticipantObjectIdentification(doc);
        }

        [Test]
        public void Should_set_second_Document()
        {
            var doc = Result.ParticipantObjectIdentification.Single(poi => poi.ParticipantObjectID == "two");

            AssertDocumentParticipantObjectIdentification(doc);
        }

        /// <summary>
        /// Each document entry must carry type code Item2 and role Item3 with their Specified flags
        /// set. Its ID type code must be "9", "Report Number" under "RFC-3881".
        /// </summary>
        private static void AssertDocumentParticipantObjectIdentification(ParticipantObjectIdentificationType participant)
        {
          
            participant.ParticipantObjectTypeCode.ShouldBeEqualTo(AuditEventParticipantObjectIdentificationParticipantObjectTypeCode.Item2);
            participant.ParticipantObjectTypeCodeSpecified.ShouldBeTrue();
            participant.ParticipantObjectTypeCodeRole.ShouldBeEqualTo(AuditEventParticipantObjectIdentificationParticipantObjectTypeCodeRole.Item3);
            participant.ParticipantObjectTypeCodeRoleSpecified.ShouldBeTrue();
            participant.ParticipantObjectIDTypeCode.code.ShouldBeEqualTo("9");
            participant.ParticipantObjectIDTypeCode.displayName.ShouldBeEqualTo("Report Number");
            participant.ParticipantObjectIDTypeCode.codeSystemName.ShouldBeEqualTo("RFC-3881");

            // The count is checked first, so a wrong number of details fails here instead of on an
            // index.
            participant.ParticipantObjectDetail.ShouldHaveCountOf(2);

            participant.ParticipantObjectDetail[0].type.ShouldBeEqualTo("Repository Unique Id");
            // Detail values are bytes decoded with Encoding.Default; the repository id comes
            // first, then the home community id.
            Encoding.Default.GetString(participant.ParticipantObjectDetail[0].value).ShouldBeEqualTo("repositoryId");

            participant.ParticipantObjectDetail[1].type.ShouldBeEqualTo("ihe:homeCommunityID");
            Encoding.Default.GetString(participant.ParticipantObjectDetail[1].value).ShouldBeEqualTo("homeCommunityId");

        }


    }
}
