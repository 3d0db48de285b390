/*
 * Checks that BackUpDirectoryNameProvider rejects a null date-time source and builds backup names
 * from the mocked current time. The mock from SetUp goes into the constructor, and is told what
 * GetNow returns only afterwards, before GetBackUpName is called.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Core
{
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Core;
    using NUnit.Framework;
    using Rhino.Mocks;
    using System;

    [TestFixture]
    public class TestConfigBackUpNameProvider
    {
        BackUpDirectoryNameProvider sut;
        IDateTimeProvider dateTimeProvider;

        [SetUp]
        public void SetUp()
        {
            this.dateTimeProvider = MockRepository.GenerateMock<IDateTimeProvider>();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Date_Time_Provider_Throws_Exception()
        {
            sut = new BackUpDirectoryNameProvider(null);
        }

        [Test]
        public void Test_Get_Back_Up_Name()
        {
            sut = new BackUpDirectoryNameProvider(dateTimeProvider);

            DateTime dt = DateTime.Now;
            // The expected prefix is the short date with every '/' turned into '_', so a/b/c
            // becomes a_b_c, and the name becomes a_b_c_XyZ.
            string backUpTimestamp = dt.ToShortDateString().Replace('/', '_');

            // The expectation is recorded after construction, so the provider has to read the time
            // when GetBackUpName runs rather than in its constructor.
            dateTimeProvider.Expect(d => d.GetNow()).Return(dt);

            Assert.AreEqual(sut.GetBackUpName("XyZ"), backUpTimestamp + "_XyZ");
        }
    }
}
