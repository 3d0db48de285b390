/*
 * Exercises PdqSupplierProcessor.Process against a live database. Each test inserts person rows,
 * and sometimes consent policies and patient consents, through DBHelpers. It then fills a
 * demographic query into the shared EZiREM document, runs the processor, and either counts the
 * demographic nodes written back under /iREM/demoQueryResponse or expects a specific exception.
 * Init builds a fresh agent, processor and request before every test, and SetiRemRequest is called
 * after the rows exist so the query targets them. TearDown deletes whatever rows a test recorded
 * in its id fields and disposes the agent info.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    using System;

    using GalraNo.Core;
    using GalraNo.Interfaces.BusinessLogicLayer;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.UnitTest;

    using NUnit.Framework;

    [TestFixture]
    public class TestPdqSupplierProcessor
    {
        /// <summary>
        /// Shared by every AddPerson call and by SetiRemRequest, so the stored city, state and zip
        /// match the queried ones. Only street, first name and dob vary between tests.
        /// </summary>
        private const string DefaultCity = "Atlanta";

        private const string DefaultState = "GA";

        private const string DefaultZip = "30326";

        /// <summary>
        /// Rebuilt in Init for every test and disposed in TearDown. Its Options carry the settings
        /// handed to both the processor and the EZiREM document.
        /// </summary>
        private AgentInfo agentInfo;

        /// <summary>
        /// Request and response travel in this one object: tests write demoQueryRequest nodes into
        /// it and read the processor's demoQueryResponse nodes back from it.
        /// </summary>
        private EZiREM iRem;

        /// <summary>
        /// Set from AddPerson when a test creates a patient. Guid.Empty means TearDown has no
        /// patient row to delete.
        /// </summary>
        private Guid personId;

        private Guid personId2;

        /// <summary>
        /// Policy ids returned by AddConsentPolicy. TearDown removes a rule only when the id is
        /// greater than zero.
        /// </summary>
        private int policyId;

        private int policyId2;

        /// <summary>
        /// Built on the same agentInfo instance as iRem.
        /// </summary>
        private PdqSupplierProcessor sut;

        [SetUp]
        public void Init()
        {
            this.agentInfo = Helpers.CreateTestAgentInfo();
            // The same "0001" string is the practice argument of the consent recorded as "Y" in
            // ShouldResponseWithPatientWhenAtLeastOneConsentSetToPublish.
            this.agentInfo.Options["Practice_Id"] = new NGValue("0001");
            this.agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            this.agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            // Default cap on matches. With no requestQuantity in the request,
            // ShouldResponseOnlyOnePatient expects one demographic even though two patients match.
            this.agentInfo.Options["Max_Query_Responses"] = new NGValue("1");
            this.agentInfo.Options["External_System_Name"] = new NGValue("1013");
            this.agentInfo.ExternalSystemID = null;

            // Reset before each test so that tests which never call AddPerson skip patient removal
            // in TearDown.
            this.personId = Guid.Empty;
            this.personId2 = Guid.Empty;

            this.sut = new PdqSupplierProcessor(this.agentInfo);
            this.iRem = new EZiREM(this.agentInfo);
            // APN is the query type every test runs with, except
            // ShouldThrowExceptionWhenQueryRequestHasInvalidType, which overwrites it.
            this.iRem.SetNodeValue("/iREM/demoQueryRequest/type", "APN");
        }

        [TearDown]
        public void TearDown()
        {
            // Only ids actually assigned by a test are removed, so tests that inserted nothing
            // leave the database untouched here.
            if (this.personId != Guid.Empty)
            {
                DBHelpers.RemovePatient(this.personId);
            }

            if (this.personId2 != Guid.Empty)
            {
                DBHelpers.RemovePatient(this.personId2);
            }

            // Consent rules are removed after the patients, and only for positive ids.
            if (this.policyId > 0)
            {
                DBHelpers.RemoveHieConsentRule(this.policyId);
            }

            if (this.policyId2 > 0)
            {
                DBHelpers.RemoveHieConsentRule(this.policyId2);
            }

            // The null check and the reset to null mean a second TearDown pass does nothing. The
            // LogWriter is disposed separately when one is present.
            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose();
                if (this.agentInfo.LogWriter != null)
                {
                    this.agentInfo.LogWriter.Dispose();
                }

                this.agentInfo = null;
            }
        }

        [Test]
        [ExpectedException(typeof(ApplicationException), ExpectedMessage = "Query type not supported: Type")]
        public void ShouldThrowExceptionWhenQueryRequestHasInvalidType()
        {
            // Replaces the APN set in Init. The expected message echoes this value after "Query
            // type not supported: ".
            this.iRem.SetNodeValue("/iREM/demoQueryRequest/type", "Type");
            this.sut.Process(this.iRem);
        }

        [Test]
        public void ShouldResponseAllPatientsMatched()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            // Ticks make the street unique per run, so a patient left behind by an earlier run is
            // unlikely to share this address.
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldResponseWithPatientsMatched", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            // Street is sent and quantity is omitted, so the limit of 1 from Init applies. One
            // stored patient yields one demographic.
            this.SetiRemRequest("ShouldResponseWithPatientsMatched", dob, "1.1000.00001", null, address);

            // ACT
            this.sut.Process(this.iRem);

            // ASSERT
            Assert.That(this.iRem.GetNodes("/iREM/demoQueryResponse/demographics/demographic").Count, Is.EqualTo(1));
        }

        [Test]
        public void ShouldResponseOnlyOnePatient()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            var address2 = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldResponseOnlyOnePatient", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            this.personId2 = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldResponseOnlyOnePatient", dob, "M", address2, DefaultState, DefaultCity, DefaultZip);
            // No street and no quantity are sent. Both patients share name, dob, sex, city, state
            // and zip, yet one demographic is expected, because the Max_Query_Responses value of 1
            // caps the result.
            this.SetiRemRequest("ShouldResponseOnlyOnePatient", dob, "1.1000.00001", null, null);

            // ACT
            this.sut.Process(this.iRem);

            // ASSERT
            Assert.That(this.iRem.GetNodes("/iREM/demoQueryResponse/demographics/demographic").Count, Is.EqualTo(1));
        }

        [Test]
        public void ShouldResponseAllAvailablePatients()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            var address2 = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldResponseAllAvailablePatients", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            this.personId2 = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldResponseAllAvailablePatients", dob, "M", address2, DefaultState, DefaultCity, DefaultZip);
            // A requestQuantity of "50" exceeds the two matching rows, so both are expected. This
            // is otherwise the same query that returns one row in ShouldResponseOnlyOnePatient.
            this.SetiRemRequest("ShouldResponseAllAvailablePatients", dob, "1.1000.00001", "50", null);

            // ACT
            this.sut.Process(this.iRem);

            // ASSERT
            Assert.That(this.iRem.GetNodes("/iREM/demoQueryResponse/demographics/demographic").Count, Is.EqualTo(2));
        }

        [Test]
        public void ShouldNotResponseWithAnyPatient()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            // No AddPerson call, so personId stays empty and zero demographics are expected.
            this.SetiRemRequest("ShouldNotResponseWithAnyPatient", dob, "1.1000.00001", null, address);

            // ACT
            this.sut.Process(this.iRem);

            // ASSERT
            Assert.That(this.iRem.GetNodes("/iREM/demoQueryResponse/demographics/demographic").Count, Is.EqualTo(0));
        }

        [Test]
        public void ShouldDoExactMatch()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            var address2 = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldDoExactMatch", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            this.personId2 = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldDoExactMatch", dob, "M", address2, DefaultState, DefaultCity, DefaultZip);
            // Queries the first name "ShouldDoExact", a prefix of the stored "ShouldDoExactMatch".
            // Zero results are expected, so a partial first name must not match.
            this.SetiRemRequest("ShouldDoExact", dob, "1.1000.00001", "50", null);

            // ACT
            this.sut.Process(this.iRem);

            // ASSERT
            Assert.That(this.iRem.GetNodes("/iREM/demoQueryResponse/demographics/demographic").Count, Is.EqualTo(0));
        }

        [Test]
        public void ShouldResponseWithPatientWhenConsentPolicyIsNotDefined()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldResponseWithPatientWhenConsentPolicyIsNotDefined", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            // No consent policy is added, and the single patient is expected back with quantity
            // 50.
            this.SetiRemRequest("ShouldResponseWithPatientWhenConsentPolicyIsNotDefined", dob, "1.1000.00001", "50", null);

            // ACT
            this.sut.Process(this.iRem);

            // ASSERT
            Assert.That(this.iRem.GetNodes("/iREM/demoQueryResponse/demographics/demographic").Count, Is.EqualTo(1));
        }

        [Test]
        public void ShouldResponseWithPatientWhenAtLeastOneConsentSetToPublish()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldResponseWithPatientWhenAtLeastOneConsentSetToPublish", dob, "M", address, DefaultState, DefaultCity, DefaultZip);

            // Opt-In
            this.policyId = DBHelpers.AddConsentPolicy(this.agentInfo, "0002", true, ConsentModelType.OptIn, "P");
            // An enforced opt-in policy with consent "N". On its own, this setup is what
            // ShouldThrowIfPatientDoesnotConsent expects to throw.
            DBHelpers.AddHieConsent(this.agentInfo, this.personId, "0002", this.policyId, "N");

            // Opt-In
            this.policyId2 = DBHelpers.AddConsentPolicy(this.agentInfo, "0001", true, ConsentModelType.OptIn, "P");
            // A second enforced opt-in policy, this one with consent "Y", changes the expected
            // outcome to one returned demographic.
            DBHelpers.AddHieConsent(this.agentInfo, this.personId, "0001", this.policyId2, "Y");

            this.SetiRemRequest("ShouldResponseWithPatientWhenAtLeastOneConsentSetToPublish", dob, "1.1000.00001", "50", null);

            // ACT
            this.sut.Process(this.iRem);

            // ASSERT
            Assert.That(this.iRem.GetNodes("/iREM/demoQueryResponse/demographics/demographic").Count, Is.EqualTo(1));
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "The requested domain id is configured for multiple external system IDs (OID = '1.3.6.1.4.1.21367.2008.1.2.100').")]
        public void ShouldThrowIfMoreThanOneRequestedDomains()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldThrowIfMoreThanOneRequestedDomains", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            // This identifier is expected to resolve to several external system IDs, so Process
            // must throw with the OID quoted in the message.
            this.SetiRemRequest("ShouldThrowIfMoreThanOneRequestedDomains", dob, "1.3.6.1.4.1.21367.2008.1.2.100", null, address);
            this.sut.Process(this.iRem);

            // ASSERT
            Assert.That(this.iRem.GetNodes("/iREM/demoQueryResponse/demographics/demographic").Count, Is.EqualTo(1));
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "The requested domain id is not configured (OID = '1.3.6.1.4.1.21367.2008.1.2.100.1a').")]
        public void ShouldThrowIfRequestedDomainIsNotConfigured()
        {
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldThrowIfRequestedDomainIsNotConfigured", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            // The OID with the extra "1a" segment is expected to have no configuration, which
            // raises the "not configured" exception carrying that OID.
            this.SetiRemRequest("ShouldThrowIfRequestedDomainIsNotConfigured", dob, "1.3.6.1.4.1.21367.2008.1.2.100.1a", null, address);
            this.sut.Process(this.iRem);

            // ASSERT
            Assert.That(this.iRem.GetNodes("/iREM/demoQueryResponse/demographics/demographic").Count, Is.EqualTo(1));
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "A requested domain is expected but could not find in the request")]
        public void ShouldThrowIfRequestedDomainIsNull()
        {
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldThrowIfRequestedDomainIsNull", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            // Passing null makes SetiRemRequest skip the requestedDomain node entirely. The test
            // expects this absence to raise the missing-domain exception.
            this.SetiRemRequest("ShouldThrowIfRequestedDomainIsNull", dob, null, null, address);
            this.sut.Process(this.iRem);

            // ASSERT
            Assert.That(this.iRem.GetNodes("/iREM/demoQueryResponse/demographics/demographic").Count, Is.EqualTo(1));
        }

        [Test]
        [ExpectedException(typeof(Exception))]
        public void ShouldThrowIfDefaultConsentIsNotPublished()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldThrowIfDefaultConsentIsNotPublished", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            
            // Opt-In, no patient consent recorded
            this.policyId = DBHelpers.AddConsentPolicy(this.agentInfo, "0002", true, ConsentModelType.OptIn, "P");

            // The policy is enforced (true) and opt-in, but this patient has no consent row.
            // Process is expected to throw instead of returning the patient.
            this.SetiRemRequest("ShouldThrowIfDefaultConsentIsNotPublished", dob, "1.1000.00001", "50", null);

            // ACT
            this.sut.Process(this.iRem);
        }

        [Test]
        [ExpectedException(typeof(Exception))]
        public void ShouldThrowIfPatientDoesnotConsent()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldThrowIfPatientDoesnotConsent", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            
            // Opt-In
            this.policyId = DBHelpers.AddConsentPolicy(this.agentInfo, "0002", true, ConsentModelType.OptIn, "P");
            // Consent "N" under an enforced opt-in policy, with no other policy present. An
            // exception is expected.
            DBHelpers.AddHieConsent(this.agentInfo, this.personId, "0002", this.policyId, "N");

            this.SetiRemRequest("ShouldThrowIfPatientDoesnotConsent", dob, "1.1000.00001", "50", null);

            // ACT
            this.sut.Process(this.iRem);
        }

        [Test]
        [ExpectedException(typeof(Exception))]
        public void ShouldThrowIfConsentIsNotEnforceLocally()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldThrowIfConsentIsNotEnforceLocally", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            
            // Opt-In
            this.policyId = DBHelpers.AddConsentPolicy(this.agentInfo, "0002", false, ConsentModelType.OptIn, "P");
            // The policy flag is false, unlike the true used where a patient is returned. Even
            // with consent "Y", an exception is expected.
            DBHelpers.AddHieConsent(this.agentInfo, this.personId, "0002", this.policyId, "Y");

            this.SetiRemRequest("ShouldThrowIfConsentIsNotEnforceLocally", dob, "1.1000.00001", "50", null);

            // ACT
            this.sut.Process(this.iRem);
        }

        [Test]
        [ExpectedException(typeof(Exception))]
        public void ShouldThrowIfConsentIsNotPracticeLevelConsent()
        {
            // ARRANGE
            var dob = DateTime.Now.ToString("yyyyMMdd");
            var address = string.Format("{0} Main Street", DateTime.Now.Ticks);
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "ShouldThrowIfConsentIsNotPracticeLevelConsent", dob, "M", address, DefaultState, DefaultCity, DefaultZip);
            
            // Opt-In
            this.policyId = DBHelpers.AddConsentPolicy(this.agentInfo, "0002", false, ConsentModelType.OptIn, "G");
            // The last argument is "G" instead of "P", and the flag is also false. With consent
            // "Y", an exception is still expected.
            DBHelpers.AddHieConsent(this.agentInfo, this.personId, "0002", this.policyId, "Y");

            this.SetiRemRequest("ShouldThrowIfConsentIsNotPracticeLevelConsent", dob, "1.1000.00001", "50", null);

            // ACT
            this.sut.Process(this.iRem);
        }

        /// <summary>
        /// Writes the query into iRem under /iREM/demoQueryRequest. Last name, first name, dob,
        /// city, state and zip are always set, and the middle name is fixed to "Anne". Street,
        /// requested domain and quantity are written only when non-empty, so null leaves those
        /// nodes absent rather than blank on the fresh document Init creates. Call it after
        /// inserting the person rows and before Process.
        /// </summary>
        private void SetiRemRequest(string firstName, string dob, string assigningAuthorityOid, string quantity, string street)
        {
            this.iRem.SetNodeValue("/iREM/demoQueryRequest/name/lastName", Helpers.LastName);
            this.iRem.SetNodeValue("/iREM/demoQueryRequest/name/firstName", firstName);
            this.iRem.SetNodeValue("/iREM/demoQueryRequest/name/middleName", "Anne");
            this.iRem.SetNodeValue("/iREM/demoQueryRequest/dob", dob);
            if (!string.IsNullOrEmpty(street))
            {
                // Tests that pass null rely on the name and dob matching alone.
                this.iRem.SetNodeValue("/iREM/demoQueryRequest/address/addr1", street);
            }

            this.iRem.SetNodeValue("/iREM/demoQueryRequest/address/city", DefaultCity);
            this.iRem.SetNodeValue("/iREM/demoQueryRequest/address/state", DefaultState);
            this.iRem.SetNodeValue("/iREM/demoQueryRequest/address/zip", DefaultZip);
            
            if (!string.IsNullOrEmpty(assigningAuthorityOid))
            {
                // When skipped, the request carries no domain at all, which
                // ShouldThrowIfRequestedDomainIsNull relies on.
                this.iRem.SetNodeValue("/iREM/demoQueryRequest/requestedDomains/requestedDomain/identifier", assigningAuthorityOid);
            }

            if (!string.IsNullOrEmpty(quantity))
            {
                // When omitted, the two quantity tests show the Max_Query_Responses value set in
                // Init decides how many matches come back: 1 without this node, 2 with "50".
                this.iRem.SetNodeValue("/iREM/demoQueryRequest/requestQuantity", quantity);
            }
        }
    }
}
