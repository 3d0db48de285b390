using System;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Version;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Version
{
    /// <summary>
    /// Test fixture for the <see cref="NullServiceDatabaseVersionChecker"/>.
    /// </summary>
    [TestFixture]
    public class TestNullServiceDatabaseVersionChecker
    {
        /// <summary>
        /// The system under test.
        /// </summary>
        private NullServiceDatabaseVersionChecker sut;

        /// <summary>
        /// Test Set Up.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.sut = new NullServiceDatabaseVersionChecker();
        }

        /// <summary>
        /// Test The Null Version Checker Always Returns Success.
        /// </summary>
        [Test]
        public void Test_Check_Version_Always_Returns_True()
        {
            // Any path, including a bare drive root, is reported as up to date without any
            // collaborator being involved.
            Assert.IsTrue(this.sut.CheckVersionIsUpToDate(@"j:\"));
            Assert.IsTrue(this.sut.CheckVersionIsUpToDate(@"o:\r\c"));
        }
    }
}
