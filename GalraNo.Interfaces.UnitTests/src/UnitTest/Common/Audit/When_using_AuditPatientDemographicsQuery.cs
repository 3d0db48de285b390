/*
 * Shared base for PDQ audit tests. Derived classes build the sut in CreateSut from the constants
 * and the two patient ids declared here. The base adds tests that check the mocked role-id factory
 * and participant-object-id type-code formatter met their expectations. It also has assertion
 * helpers for the person and query participant objects.
 */
using System.Collections.Generic;
using System.Text;
using GalraNo.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTest.Common.Audit
{
    public abstract class When_using_AuditPatientDemographicsQuery<T> : TestContext<T> where T : AuditPatientDemographicsQuery
    {
        protected const string SendingFacility = "sendingFacility";
        protected const string ReceivingApplication = "receivingApplication";
        protected const string SendingApplication = "sendingApplication";
        protected const string ReceivingFacility = "receivingFacility";
        protected const string Query = "query";

        /// <summary>
        /// Two ids, "one" and "two", so the sut receives more than one patient identifier.
        /// </summary>
        protected readonly List<string> PatientIds = new List<string> { "one", "two" };

        /// <summary>
        /// Each derived class must assign sut here using the constants above.
        /// </summary>
        protected abstract void CreateSut();

        protected string DestinationIdentifier
        {
            // Joins receiving facility and application with a pipe:
            // "receivingFacility|receivingApplication".
            get { return "{0}|{1}".FormatString(ReceivingFacility, ReceivingApplication); }
        }

        protected string SourceIdentifier
        {
            // Gives "sendingFacility|sendingApplication" from the sending constants.
            get { return "{0}|{1}".FormatString(SendingFacility, SendingApplication); }
        }

        [Test]
        public void Should_use_RoleIdFormatter()
        {
            // Passes only if every expectation recorded on the shared IRoleIdCodeFactory mock was
            // met.
            Mocked<IRoleIdCodeFactory>().VerifyAllExpectations();
        }

        [Test]
        public void Should_use_ParticipantObjectIdTypeCodeFormatter()
        {
            Mocked<IParticipantObjectIdTypeCodeFormatter>().VerifyAllExpectations();
        }

        /// <summary>
        /// A patient entry must carry type code Item1 and role Item1, each with its Specified flag
        /// set, plus a non-null ID type code.
        /// </summary>
        private static void AssertParticipantObjectIdentificationPerson(ParticipantObjectIdentificationType person)
        {
            person.ParticipantObjectTypeCode.ShouldBeEqualTo(AuditEventParticipantObjectIdentificationParticipantObjectTypeCode.Item1);
            person.ParticipantObjectTypeCodeSpecified.ShouldBeTrue();
            person.ParticipantObjectTypeCodeRole.ShouldBeEqualTo(AuditEventParticipantObjectIdentificationParticipantObjectTypeCodeRole.Item1);
            person.ParticipantObjectTypeCodeRoleSpecified.ShouldBeTrue();
            person.ParticipantObjectIDTypeCode.ShouldNotBeNull();
        }

        /// <summary>
        /// A query entry must carry type code Item2 and role Item24, with a non-null ID type code.
        /// </summary>
        private static void AssertParticipantObjectIdentificationQuery( ParticipantObjectIdentificationType query)
        {
            query.ParticipantObjectTypeCode.ShouldBeEqualTo(AuditEventParticipantObjectIdentificationParticipantObjectTypeCode.Item2);
            query.ParticipantObjectTypeCodeSpecified.ShouldBeTrue();
            query.ParticipantObjectTypeCodeRole.ShouldBeEqualTo(AuditEventParticipantObjectIdentificationParticipantObjectTypeCodeRole.Item24);
            query.ParticipantObjectTypeCodeRoleSpecified.ShouldBeTrue();
            query.ParticipantObjectIDTypeCode.ShouldNotBeNull();
            // The Item is cast to a byte array and decoded with Encoding.Default, so the text only
            // matches Query if the builder encoded it with the same encoding.
            var s = Encoding.Default.GetString((byte[])query.Item);
            s.ShouldBeEqualTo(Query);
            // The first detail must be typed "MSH-10" and also hold the query bytes.
            query.ParticipantObjectDetail[0].type.ShouldBeEqualTo("MSH-10");
            s = Encoding.Default.GetString(query.ParticipantObjectDetail[0].value);
            s.ShouldBeEqualTo(Query);

        }
    }
}
