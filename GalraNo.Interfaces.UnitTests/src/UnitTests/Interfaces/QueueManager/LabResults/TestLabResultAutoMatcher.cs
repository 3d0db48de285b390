/*
 * NUnit tests for LabResultAutoMatcher, which decides whether a lab result's patient matches the
 * patient found for an order number, using Rhino Mocks for the lab repository and the criteria
 * repository. Each behavioural test follows the same path. It builds a lab-side Demographics and
 * an order-side Demographics. It stubs the criteria list and the order-patient lookup, calls
 * AutoMatch, and then checks MatchLevel and, on success, OrderPatient. The tests expect MatchLevel
 * to be empty when nothing matches and "1" or "2" when a criteria entry matches, with the first
 * matching entry in the list deciding the level. Several criterion flags joined with | inside one
 * entry must all match.
 */
using System.Collections.Generic;
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.LabResults;
using Rhino.Mocks;
using GalraNo.Interfaces.LabResultsEntry.Contracts;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.LabResults
{
    /// <summary>
    /// The fixture holds no state between tests: NUnit calls SetUp before every test, so each test
    /// gets fresh mocks and builds its own matcher.
    /// </summary>
    [TestFixture]
    public class TestLabResultAutoMatcher
    {

        /// <summary>
        /// Mocked order-patient lookup, recreated by SetUp for every test. The null-argument test
        /// replaces it with null.
        /// </summary>
        private ILabRepository repository;
        /// <summary>
        /// Mocked source of the ordered list of criteria entries that AutoMatch evaluates.
        /// </summary>
        private IAutoMatchCriteriaRepository criteriaRepository;
        /// <summary>
        /// The matcher under test. It is constructed inside each test rather than in SetUp, so the
        /// constructor tests can pass null dependencies first.
        /// </summary>
        private LabResultAutoMatcher sut;

        [SetUp]
        public void SetUp()
        {
            // Mocks are generated fresh here so that expectations set by one test never carry over
            // into the next.
            repository = MockRepository.GenerateMock<ILabRepository>();
            criteriaRepository = MockRepository.GenerateMock<IAutoMatchCriteriaRepository>();
        }

        /// <summary>
        /// Passes only if the constructor throws ArgumentNullException; reaching the end of the
        /// method without an exception fails the test.
        /// </summary>
        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Lab_Repository_Throws_Exception()
        {
            // Only the lab repository is nulled. The criteria mock from SetUp stays valid, so the
            // exception can only come from the check on the lab repository.
            repository = null;
            sut = new LabResultAutoMatcher(repository, criteriaRepository);
        }

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Criteria_Repository_Throws_Exception()
        {
            // Mirror of the previous test. The lab repository mock is valid here, so the expected
            // exception has to come from the criteria repository argument.
            criteriaRepository = null;
            sut = new LabResultAutoMatcher(repository, criteriaRepository);
        }

        [Test]
        public void Test_When_No_Patient_Exists_For_Lab_Order_Is_Not_Auto_Matched()
        {
            // An empty lab patient is enough here because no order patient will be returned to
            // compare against.
            var labPatient = new Demographics();
            const string orderNumber = "Order1";

            // The criteria repository gets no expectation in this test. The outcome is decided by
            // the missing order patient, not by any criteria.
            sut = new LabResultAutoMatcher(repository, criteriaRepository);

            // Returning null models an order number with no patient on record.
            // Arg<string>.Is.Anything makes the stub ignore the order number value.
            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(null);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            // Reading MatchLevel on the result means AutoMatch must still return a result object
            // when no patient is found, with an empty string rather than null as its level.
            Assert.AreEqual(actual.MatchLevel, string.Empty);
        }

        [Test]
        public void Test_Match_Person_Criteria_Matches()
        {
            // Only PersonNumber is set on both patients and every other field stays unset, so
            // PersonNumber is the only value that differs between the matching and non-matching
            // variants.
            var labPatient = new Demographics { PersonNumber = "1" };
            const string orderNumber = "Order1";
            var orderPatient = new Demographics { PersonNumber = "1" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            // A single criteria entry that checks only the person number. A match should report
            // level "1", which lines up with this first entry, Name1.
            criteriaRepository
              .Expect(c => c.GetAutoMatchCriteriaPreferences())
              .Return(
              new List<AutoMatchCriteria>
              {
                  new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.PersonNumber }
              });

            // The lookup returns orderPatient itself so the test can check that the same instance
            // comes back in the result.
            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            // On a match the result carries both the level and the order patient taken from the
            // repository.
            Assert.AreEqual(actual.MatchLevel, "1");
            Assert.AreEqual(actual.OrderPatient, orderPatient);
        }

        [Test]
        public void Test_Match_Person_Criteria_Doesnt_Match()
        {
            var labPatient = new Demographics { PersonNumber = "1" };
            const string orderNumber = "Order1";
            // Person numbers "1" and "2" differ, so the only configured criterion fails.
            var orderPatient = new Demographics { PersonNumber = "2" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            criteriaRepository
              .Expect(c => c.GetAutoMatchCriteriaPreferences())
              .Return(
              new List<AutoMatchCriteria>
              {
                  new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.PersonNumber }
              });

            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            // With no criteria entry satisfied, the level is empty. OrderPatient is not checked
            // for the failing case.
            Assert.AreEqual(actual.MatchLevel, string.Empty);
        }

        [Test]
        public void Test_Match_SSN_Criteria_Matches()
        {
            // Same pattern as the person-number pair, with the SSN as the only populated field on
            // both sides.
            var labPatient = new Demographics { SSN = "1" };
            const string orderNumber = "Order1";
            var orderPatient = new Demographics { SSN = "1" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            // One entry that checks only the social security number.
            criteriaRepository
              .Expect(c => c.GetAutoMatchCriteriaPreferences())
              .Return(
              new List<AutoMatchCriteria>
              {
                  new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.SocialSecurityNumber }
              });

            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            Assert.AreEqual(actual.MatchLevel, "1");
            Assert.AreEqual(actual.OrderPatient, orderPatient);
        }

        [Test]
        public void Test_Match_SSN_Criteria_Doesnt_Match()
        {
            var labPatient = new Demographics { SSN = "1" };
            const string orderNumber = "Order1";
            // SSN "1" against "2" makes the single criterion fail.
            var orderPatient = new Demographics { SSN = "2" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            criteriaRepository
              .Expect(c => c.GetAutoMatchCriteriaPreferences())
              .Return(
              new List<AutoMatchCriteria>
              {
                  new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.SocialSecurityNumber }
              });

            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            // A failed SSN comparison gives the same empty level as any other non-match.
            Assert.AreEqual(actual.MatchLevel, string.Empty);
        }

        [Test]
        public void Test_Match_DOB_Criteria_Matches()
        {
            // DOB is a plain string in Demographics, so equal strings are used here rather than
            // dates.
            var labPatient = new Demographics { DOB = "1" };
            const string orderNumber = "Order1";
            var orderPatient = new Demographics { DOB = "1" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            // One entry that checks only the date of birth.
            criteriaRepository
              .Expect(c => c.GetAutoMatchCriteriaPreferences())
              .Return(
              new List<AutoMatchCriteria>
              {
                  new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.DateOfBirth }
              });

            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            Assert.AreEqual(actual.MatchLevel, "1");
            Assert.AreEqual(actual.OrderPatient, orderPatient);
        }

        [Test]
        public void Test_Match_DOB_Criteria_Doesnt_Match()
        {
            var labPatient = new Demographics { DOB = "1" };
            const string orderNumber = "Order1";
            // DOB "1" against "2" makes the date-of-birth criterion fail.
            var orderPatient = new Demographics { DOB = "2" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            criteriaRepository
              .Expect(c => c.GetAutoMatchCriteriaPreferences())
              .Return(
              new List<AutoMatchCriteria>
              {
                  new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.DateOfBirth }
              });

            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            Assert.AreEqual(actual.MatchLevel, string.Empty);
        }

        [Test]
        public void Test_Match_Name_Criteria_Matches()
        {
            // All three name parts are equal on both sides, so the Name criterion should succeed.
            var labPatient = new Demographics {FirstName = "John", MiddleName = "Quincy", LastName= "Doe"};
            const string orderNumber = "Order1";
            var orderPatient = new Demographics { FirstName = "John", MiddleName = "Quincy", LastName = "Doe"};

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            // One entry that checks only the name.
            criteriaRepository
              .Expect(c => c.GetAutoMatchCriteriaPreferences())
              .Return(
              new List<AutoMatchCriteria>
              {
                  new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.Name }
              });

            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            Assert.AreEqual(actual.MatchLevel, "1");
            Assert.AreEqual(actual.OrderPatient, orderPatient);
        }

        [Test]
        public void Test_Match_Name_Criteria_Doesnt_Match()
        {
            var labPatient = new Demographics { FirstName = "John", MiddleName = "Quincy", LastName = "Doe" };
            const string orderNumber = "Order1";
            // Only LastName differs while FirstName and MiddleName still agree. The expected empty
            // level shows that a single differing name part is enough to fail the Name criterion.
            var orderPatient = new Demographics { FirstName = "John", MiddleName = "Quincy", LastName = "Roe" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            criteriaRepository
              .Expect(c => c.GetAutoMatchCriteriaPreferences())
              .Return(
              new List<AutoMatchCriteria>
              {
                  new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.Name }
              });

            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            Assert.AreEqual(actual.MatchLevel, string.Empty);
        }

        [Test]
        public void Test_Match_Phone_Criteria_Matches()
        {
            // Only the home number inside ContactInfo is populated; no other phone is set on
            // either patient.
            var labPatient = new Demographics { ContactInfo = new ContactInfo { Home = new Phone {Number = "5550001111"}}};
            const string orderNumber = "Order1";
            var orderPatient = new Demographics { ContactInfo = new ContactInfo { Home = new Phone { Number = "5550001111" }}};

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            // One entry that uses the PhoneNumbers criterion.
            criteriaRepository
              .Expect(c => c.GetAutoMatchCriteriaPreferences())
              .Return(
              new List<AutoMatchCriteria>
              {
                  new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.PhoneNumbers }
              });

            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            Assert.AreEqual(actual.MatchLevel, "1");
            Assert.AreEqual(actual.OrderPatient, orderPatient);
        }

        [Test]
        public void Test_Match_Phone_Criteria_Doesnt_Match()
        {
            var labPatient = new Demographics { ContactInfo = new ContactInfo { Home = new Phone { Number = "5550001111" } } };
            const string orderNumber = "Order1";
            // The order patient's home number differs from the lab patient's by a single digit.
            var orderPatient = new Demographics { ContactInfo = new ContactInfo { Home = new Phone { Number = "5550101111" } } };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            criteriaRepository
              .Expect(c => c.GetAutoMatchCriteriaPreferences())
              .Return(
              new List<AutoMatchCriteria>
              {
                  new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.PhoneNumbers }
              });

            repository
              .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
              .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            // One differing home number is enough for the PhoneNumbers criterion to fail.
            Assert.AreEqual(actual.MatchLevel, string.Empty);
        }

        [Test]
        public void Test_Auto_Match_With_Multiple_Criteria_And_All_Criteria_Match()
        {
            // Both DOB and SSN are populated and equal on both sides, so every flag in the
            // combined entry can succeed.
            var labPatient = new Demographics { DOB = "1", SSN = "2" };
            const string orderNumber = "Order1";
            var orderPatient = new Demographics { DOB = "1", SSN = "2" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            criteriaRepository
                .Expect(c => c.GetAutoMatchCriteriaPreferences())
                .Return(
                new List<AutoMatchCriteria>
                {
                    new AutoMatchCriteria
                    {
                        // A single entry whose Criteria value ORs two flags together. Both checks
                        // belong to the same level.
                        Name = "Name1",
                        Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.DateOfBirth | AutoMatchCriteria.AutoMatchCriterionTypes.SocialSecurityNumber
                    }
                });

            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
                .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            // With both flags satisfied, the combined entry matches as level "1".
            Assert.AreEqual(actual.MatchLevel, "1");
            Assert.AreEqual(actual.OrderPatient, orderPatient);
        }

        [Test]
        public void Test_Auto_Match_With_Multiple_Criteria_And_Not_All_Criteria_Match()
        {
            var labPatient = new Demographics { DOB = "1", SSN = "2" };
            const string orderNumber = "Order1";
            // DOB matches but SSN "2" against "3" does not.
            var orderPatient = new Demographics { DOB = "1", SSN = "3" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            criteriaRepository
                .Expect(c => c.GetAutoMatchCriteriaPreferences())
                .Return(
                new List<AutoMatchCriteria>
                {
                    new AutoMatchCriteria
                    {
                        // The same combined DOB | SSN entry as the previous test, so only the SSN
                        // values have changed.
                        Name = "Name1",
                        Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.DateOfBirth | AutoMatchCriteria.AutoMatchCriterionTypes.SocialSecurityNumber
                    }
                });

            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
                .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            // The empty level shows that a combined entry needs every flag to match; one matching
            // flag out of two is not enough.
            Assert.AreEqual(actual.MatchLevel, string.Empty);
        }

        [Test]
        public void Test_Auto_Match_With_Multiple_Levels()
        {
            var labPatient = new Demographics { DOB = "1", SSN = "2" };
            const string orderNumber = "Order1";
            // DOB differs ("1" vs "2") while SSN agrees ("2" vs "2"). Only the second entry can
            // match.
            var orderPatient = new Demographics { DOB = "2", SSN = "2" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            // Two entries, each checking one field. They are tried in the order the repository
            // returns them.
            criteriaRepository
                .Expect(c => c.GetAutoMatchCriteriaPreferences())
                .Return(
                new List<AutoMatchCriteria>
                {
                    new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.DateOfBirth },
                    new AutoMatchCriteria { Name = "Name2", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.SocialSecurityNumber }
                });

            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
                .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            // The first entry (DOB) fails and the second (SSN) succeeds, giving "2". These tests
            // do not separate whether the level comes from the entry's position or from its name,
            // Name2.
            Assert.AreEqual(actual.MatchLevel, "2");
            Assert.AreEqual(actual.OrderPatient, orderPatient);
        }

        [Test]
        public void Test_Auto_Match_Returns_First_Level_When_Multiple_Levels_Match()
        {
            var labPatient = new Demographics { DOB = "1", SSN = "2" };
            const string orderNumber = "Order1";
            // Both DOB and SSN agree, so both entries would match on their own.
            var orderPatient = new Demographics { DOB = "1", SSN = "2" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            // Same two-entry list as the previous test. Only the order patient's DOB has changed,
            // now agreeing.
            criteriaRepository
                .Expect(c => c.GetAutoMatchCriteriaPreferences())
                .Return(
                new List<AutoMatchCriteria>
                {
                    new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.DateOfBirth },
                    new AutoMatchCriteria { Name = "Name2", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.SocialSecurityNumber }
                });

            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
                .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            // When several entries match, the earliest one in the list wins and the level is "1",
            // not "2".
            Assert.AreEqual(actual.MatchLevel, "1");
            Assert.AreEqual(actual.OrderPatient, orderPatient);
        }

        [Test]
        public void Test_Auto_Match_With_Multiple_Levels_When_Nothing_Matches()
        {
            var labPatient = new Demographics { DOB = "1", SSN = "2" };
            const string orderNumber = "Order1";
            // Neither field agrees (DOB "3", SSN "4"), so no entry can match.
            var orderPatient = new Demographics { DOB = "3", SSN = "4" };

            sut = new LabResultAutoMatcher(repository, criteriaRepository);
            criteriaRepository
                .Expect(c => c.GetAutoMatchCriteriaPreferences())
                .Return(
                new List<AutoMatchCriteria>
                {
                    new AutoMatchCriteria { Name = "Name1", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.DateOfBirth },
                    new AutoMatchCriteria { Name = "Name2", Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.SocialSecurityNumber }
                });

            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber(Arg<string>.Is.Anything))
                .Return(orderPatient);

            var actual = sut.AutoMatch(orderNumber, labPatient);

            // After every entry has failed, the level falls back to empty, the same as with a
            // single failing entry.
            Assert.AreEqual(actual.MatchLevel, string.Empty);
        }
    }
}
