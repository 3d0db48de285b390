/*
 * Shared assertions that check an AuditMessage built by the code under test against fixed expected
 * values. The constants serve twice: tests feed them into the builder as inputs, and the
 * assertions expect them back in the message, so a fixture must configure its subject with these
 * same constants. Each Assert method picks one participant or object entry out of the message and
 * checks its fields; LINQ Single throws when no entry or more than one entry matches, so a missing
 * or duplicated entry also fails the test.
 */
using System;
using System.Diagnostics;
using System.Linq;
using GalraNo.Core.Extensions;
using GalraNo.Interfaces.Common;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;

namespace GalraNo.Interfaces.UnitTests.Common.Audit {
	public class AuditTestHelpers {
		public const string UserId = "userId";
		public const string EnterpriseId = "enterpriseId";
		public const string DestinationUrl = "destinationUrl";
		public const string DestinationIp = "destinationIp";
		public const string SourceUrl = "sourceUrl";
		public const string SourceIp = "sourceIp";
		public const string SubmissionSetOid = "submissionSetOid";
		public const string ProcessName = "processName";
		public const string FormattedEmpi = "formattedEmpi";

		public static void AssertHumanReqestor(AuditMessage audit) {
			// The human requestor is the only participant expected to have no network access
			// point; Single fails if zero or several participants have a null
			// NetworkAccessPointID.
			var humanReqestor = audit.ActiveParticipant.Single(ap => ap.NetworkAccessPointID == null);
			humanReqestor.ShouldNotBeNull();
			humanReqestor.UserID.ShouldBeEqualTo(UserId);
			humanReqestor.UserIsRequestor.ShouldBeTrue();

		}
		public static void AssertDestination(AuditMessage audit) {
			var destination = audit.ActiveParticipant.Single(ap => ap.NetworkAccessPointID == DestinationUrl);
			destination.ShouldNotBeNull();
			destination.UserID.ShouldBeEqualTo(DestinationUrl);
			destination.UserIsRequestor.ShouldBeFalse();
			destination.AlternativeUserID.ShouldBeEqualTo(ProcessName);
			destination.NetworkAccessPointID.ShouldBeEqualTo(DestinationUrl);
			destination.NetworkAccessPointTypeCode.ShouldBeEqualTo(AuditMessageActiveParticipantNetworkAccessPointTypeCode.Item2);
			destination.NetworkAccessPointTypeCodeSpecified.ShouldBeEqualTo(true);
		}
		public static void AssertSource(AuditMessage audit) {
			// The source participant is located by this machine's IP address, and its UserID is
			// expected as process id and machine name, e.g. process 4120 on host BUILD01 gives
			// "4120@BUILD01".
			var source = audit.ActiveParticipant.Single(ap => ap.NetworkAccessPointID == Utils.GetIPAddress());
			source.ShouldNotBeNull();
			source.UserID.ShouldBeEqualTo("{0}@{1}".FormatString(Process.GetCurrentProcess().Id, Environment.MachineName));
			source.AlternativeUserID.ShouldBeEqualTo(Utils.GetMachineName());
			source.UserIsRequestor.ShouldBeTrue();
			source.NetworkAccessPointTypeCode.ShouldBeEqualByValueTo(AuditMessageActiveParticipantNetworkAccessPointTypeCode.Item2);
			source.NetworkAccessPointTypeCodeSpecified.ShouldBeTrue();
		}
	  
		public static void AssertPatient(AuditMessage audit) {
			// Matching on both the formatted EMPI and type code "2" means an entry with the same
			// ID but another type code is not picked up here.
			var poi = audit.ParticipantObjectIdentification.Single(item => item.ParticipantObjectID == FormattedEmpi && item.ParticipantObjectIDTypeCode.code == "2");
			poi.ShouldNotBeNull();
			poi.ParticipantObjectTypeCode.ShouldBeEqualTo(ParticipantObjectIdentificationTypeParticipantObjectTypeCode.Item1);
			poi.ParticipantObjectTypeCodeSpecified.ShouldBeTrue();
			poi.ParticipantObjectTypeCodeRole.ShouldBeEqualTo(ParticipantObjectIdentificationTypeParticipantObjectTypeCodeRole.Item1);
			poi.ParticipantObjectTypeCodeRoleSpecified.ShouldBeTrue();
			poi.ParticipantObjectIDTypeCode.code.ShouldBeEqualTo("2");
			poi.ParticipantObjectIDTypeCode.codeSystemName.ShouldBeEqualTo("RFC-3881");
			poi.ParticipantObjectIDTypeCode.displayName.ShouldBeEqualTo("Patient Number");
		}

		public static void AssertAuditingSystem(AuditMessage audit) {
			// Only the first AuditSourceIdentification entry is checked; an empty array throws
			// IndexOutOfRangeException rather than failing an assertion.
			audit.AuditSourceIdentification[0].AuditSourceID.ShouldBeEqualTo(ProcessName);
			audit.AuditSourceIdentification[0].AuditEnterpriseSiteID.ShouldBeEqualTo(EnterpriseId);
		}
	}
}
