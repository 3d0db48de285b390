/*
 * Checks that ParticipantObjectIdTypeCodeFormatter maps the four query-style ItiTransaction values
 * tested here to a CodedValueType under "IHE Transactions", and that Fill throws when it gets an
 * integer cast to the enum. As in the event type tests, SetUp builds a new formatter, Act calls
 * Fill and then reads CodedValueType into result, and CodeValueTypeShouldBe checks the code,
 * display name and code system name.
 */
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.Audit
{
    [TestFixture]
    public class When_using_ParticipantObjectIdTypeCodeFormatter
    {
        private ParticipantObjectIdTypeCodeFormatter sut;
        private CodedValueType result;

        [SetUp]
        public void Setup()
        {
            sut = new ParticipantObjectIdTypeCodeFormatter();
        }        

        [Test]
        public void Should_map_ItiTransaction_RegistrySQLQuery()
        {
            // RegistrySqlQuery (ITI-16) is tested only here; the event type formatter tests do not
            // pass it.
            Act(ItiTransaction.RegistrySqlQuery);

            CodeValueTypeShouldBe("ITI-16", "Registry SQL Query", "IHE Transactions");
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
        public void Should_map_ItiTransaction_PixQuery()
        {
            Act(ItiTransaction.PixQuery);

            CodeValueTypeShouldBe("ITI-9", "PIX Query", "IHE Transactions");
        }

        [ExpectedException]
        [Test]
        public void Should_throw_exception_for_unknown_EventType()
        {
            Act((ItiTransaction)100);
        }

        /// <summary>
        /// Fill has to come before CodedValueType is read. result is not reset in Setup, so it
        /// holds the prior test's value until this runs.
        /// </summary>
        private void Act(ItiTransaction transaction)
        {
            sut.Fill(transaction);
            result = sut.CodedValueType;
        }

        private void CodeValueTypeShouldBe(string code, string displayName, string codeSystemName)
        {
            result.code.ShouldBeEqualTo(code);
            result.displayName.ShouldBeEqualTo(displayName);
            result.codeSystemName.ShouldBeEqualTo(codeSystemName);
        }
    }
}
