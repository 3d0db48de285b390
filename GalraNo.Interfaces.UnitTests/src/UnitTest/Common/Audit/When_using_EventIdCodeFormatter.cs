/*
 * Checks that EventIdFormatter turns each EventIdDicomType into a coded value with a fixed code
 * and display name and the code system name DCM. It also checks that an unmapped value makes Fill
 * throw. Each test goes through Act, which calls Fill and then captures CodedValueType for the
 * assertions.
 */
using NUnit.Framework;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;

namespace GalraNo.Interfaces.UnitTest.Common.Audit
{
	[TestFixture]
	public class When_using_EventIdCodeFormatter
	{
		EventIdFormatter sut;
		GalraNo.Hie.ExternalServiceTypes.CodedValueType result;

		[SetUp]
		public void Setup()
		{
			sut = new EventIdFormatter();
		}

		[Test]
		public void Should_map_DicomType_Application()
		{
			Act( EventIdDicomType.Application);
			CodeValueTypeShouldBe("110100", "Application Activity", "DCM");
		}
		[Test]
		public void Should_map_DicomType_ApplicationExport()
		{
			Act(EventIdDicomType.ApplicationExport);
			CodeValueTypeShouldBe("110106", "Export", "DCM");
		}
		[Test]
		public void Should_map_DicomType_Import()
		{
			Act(EventIdDicomType.Import);
			CodeValueTypeShouldBe("110107", "Import", "DCM");
		}
		[Test]
		public void Should_map_DicomType_PatientRecord()
		{
			Act(EventIdDicomType.PatientRecord);
			CodeValueTypeShouldBe("110110", "Patient Record", "DCM");
		}
		[Test]
		public void Should_map_DicomType_Query()
		{
			Act(EventIdDicomType.Query);
			CodeValueTypeShouldBe("110112", "Query", "DCM");
		}
		[Test]
		public void Should_map_DicomType_SecurityAlert()
		{
			Act(EventIdDicomType.SecurityAlert);
			CodeValueTypeShouldBe("110113", "Security Alert", "DCM");
		}
		[Test]
		public void Should_map_DicomType_UserAuthentication()
		{
			Act(EventIdDicomType.UserAuthentication);
			CodeValueTypeShouldBe("110114", "User Authentication", "DCM");
		}

		[ExpectedException]
		[Test]
		public void Should_throw_exception_for_unknown_EventId()
		{
			// The value 100 is cast to the enum as a value outside the mapped cases, and
			// ExpectedException with no type passes on any exception.
			Act((EventIdDicomType)100);
		}

		private void CodeValueTypeShouldBe(string code, string displayName, string codeSystemName)
		{
			result.code.ShouldBeEqualTo(code);
			result.displayName.ShouldBeEqualTo(displayName);
			result.codeSystemName.ShouldBeEqualTo(codeSystemName);
		}

		/// <summary>
		/// CodedValueType is read after Fill so that result holds the output of that call; the
		/// assertions in CodeValueTypeShouldBe rely on it.
		/// </summary>
		private void Act(EventIdDicomType dicomType)
		{
			sut.Fill(dicomType);
			result = sut.CodedValueType;
		}
	}
}
