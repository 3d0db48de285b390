/*
 * Checks that EventTypeCodeFormatter turns each EventTypeDicomType and ItiTransaction value into a
 * CodedValueType with a fixed code, display name and code system name. Every test runs the same
 * sequence: SetUp builds a fresh formatter, an Act overload calls Fill and then copies
 * CodedValueType into the shared result field, and CodeValueTypeShouldBe compares the three
 * fields. DICOM event types are expected under the code system "DCM" and ITI transactions under
 * "IHE Transactions". Integers cast to either enum must make Fill throw.
 */
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;

namespace GalraNo.Interfaces.UnitTest.Audit
{
    [TestFixture]
    public class When_using_EventTypeCodeFormatter
    {
        /// <summary>
        /// Rebuilt in Setup before every test, so a Fill done by one test never carries into the
        /// next.
        /// </summary>
        private EventTypeCodeFormatter sut;
        /// <summary>
        /// Written only by the Act overloads and not cleared in Setup, so it keeps the previous
        /// test's value until Act runs again; assertions must always follow an Act call.
        /// </summary>
        private CodedValueType result;

        [SetUp]
        public void Setup()
        {
            sut = new EventTypeCodeFormatter();
        }

        [Test]
        public void Should_map_DicomType_ApplicationStart()
        {
            Act(EventTypeDicomType.ApplicationStart);

            CodeValueTypeShouldBe("110120", "Application Start", "DCM");
        }

        [Test]
        public void Should_map_DicomType_ApplicationStop()
        {
            Act(EventTypeDicomType.ApplicationStop);

            CodeValueTypeShouldBe("110121", "Application Stop", "DCM");
        }

        [Test]
        public void Should_map_DicomType_ApplicationLogin()
        {
            Act(EventTypeDicomType.ApplicationLogin);

            CodeValueTypeShouldBe("110122", "Login", "DCM");
        }

        [Test]
        public void Should_map_DicomType_ApplicationLogout()
        {
            Act(EventTypeDicomType.ApplicationLogout);

            CodeValueTypeShouldBe("110123", "Logout", "DCM");
        }

        [Test]
        public void Should_map_DicomType_NodeAuthentication()
        {
            Act(EventTypeDicomType.NodeAuthentication);

            CodeValueTypeShouldBe("110126", "Node Authentication", "DCM");
        }

        /// <summary>
        /// Fill runs before CodedValueType is read, because the tests expect the property to
        /// reflect the value just filled. The compiler picks this overload for EventTypeDicomType
        /// arguments and the other one for ItiTransaction.
        /// </summary>
        private void Act(EventTypeDicomType dicomType)
        {
            sut.Fill(dicomType);
            result = sut.CodedValueType;
        }

        /// <summary>
        /// C# allows any integer to be cast to an enum type, so Fill receives a raw value instead
        /// of one of the named members used above. An ExpectedException attribute with no type lets
        /// the test pass on an exception of any type thrown from Fill.
        /// </summary>
        [ExpectedException]
        [Test]
        public void Should_throw_exception_for_unknown_EventType()
        {
            Act((EventTypeDicomType) 10);            
        }

        [Test]
        public void Should_map_ItiTransaction_PatientIdentityFeed()
        {
            Act(ItiTransaction.PatientIdentityFeed);

            CodeValueTypeShouldBe("ITI-8", "Patient Identity Feed", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_PixQuery()
        {
            Act(ItiTransaction.PixQuery);

            CodeValueTypeShouldBe("ITI-9", "PIX Query", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_ProvideAndRegister()
        {
            Act(ItiTransaction.ProvideAndRegister);

            CodeValueTypeShouldBe("ITI-15", "Provide and Register Document Set", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_RetrieveDocument()
        {
            Act(ItiTransaction.RetrieveDocument);

            CodeValueTypeShouldBe("ITI-17", "Retrieve Document", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_RegistryStoredQuery()
        {
            Act(ItiTransaction.RegistryStoredQuery);

            CodeValueTypeShouldBe("ITI-18", "Registry Stored Query", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_PdqQuery()
        {
            Act(ItiTransaction.PdqQuery);

            CodeValueTypeShouldBe("ITI-21", "Patient Demographics Query", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_ProvideAndRegisterSet()
        {
            Act(ItiTransaction.ProvideAndRegisterSet);

            // ProvideAndRegister and ProvideAndRegisterSet are separate members with separate
            // codes, ITI-15 and ITI-41, so a change to the formatter must keep them apart.
            CodeValueTypeShouldBe("ITI-41", "Provide and Register Document Set-b", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_RegisterDocumentSet()
        {
            Act(ItiTransaction.RegisterDocumentSet);

            CodeValueTypeShouldBe("ITI-42", "Register Document Set-b", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_RetrieveDocumentSet()
        {
            Act(ItiTransaction.RetrieveDocumentSet);

            CodeValueTypeShouldBe("ITI-43", "Retrieve Document Set", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_RegisterOnDemandDocument()
        {
            Act(ItiTransaction.RegisterOnDemandDocument);

            CodeValueTypeShouldBe("ITI-61", "Register On-Demand Document Entry", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_UpdateDocumentSet()
        {
            Act(ItiTransaction.UpdateDocumentSet);

            CodeValueTypeShouldBe("ITI-57", "Update Document Set", "IHE Transactions");
        }

        [Test]
        public void Should_map_ItiTransaction_DistributeDocumentSetOnMedia()
        {
            Act(ItiTransaction.DistributeDocumentSetOnMedia);

            CodeValueTypeShouldBe("ITI-32", "Distribute Document Set on Media", "IHE Transactions");
        }

        [ExpectedException]
        [Test]
        public void Should_throw_Exception_for_invalid_ItiTransaction()
        {
            // Like the DICOM case, this casts a raw integer to check that the ItiTransaction
            // overload of Fill throws when it has no mapping for the value.
            Act((ItiTransaction)100);
        }

        private void Act(ItiTransaction transaction)
        {
            sut.Fill(transaction);
            result = sut.CodedValueType;
        }

        /// <summary>
        /// Compares the public members code, displayName and codeSystemName of result, in that
        /// order, with the expected strings.
        /// </summary>
        private void CodeValueTypeShouldBe(string code, string displayName, string codeSystemName)
        {
            result.code.ShouldBeEqualTo(code);
            result.displayName.ShouldBeEqualTo(displayName);
            result.codeSystemName.ShouldBeEqualTo(codeSystemName);
        }
    }
}
