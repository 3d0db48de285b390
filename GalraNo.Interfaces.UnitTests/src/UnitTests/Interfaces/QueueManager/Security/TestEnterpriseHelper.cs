/*
 * Tests EnterpriseHelper.CreateEnterpriseList, which turns flat enterprise/practice rows into
 * Enterprise objects, each holding its Practices. SetUp resets dbPairs to an empty list before
 * every test. The expectations are that empty input gives a non-null empty list, and that rows
 * sharing an EnterpriseId collapse into one enterprise. Enterprises keep the order in which they
 * are first seen, and practices keep their input order within each enterprise. The helper pairs
 * supply fixed ids and names, and the two comparison methods match an Enterprise or a Practice
 * against the row it came from.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Security;
using GalraNo.Interfaces.QueueManager.Security;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Security
{
    [TestFixture]
    public class TestEnterpriseHelper
    {
        #region Setup

        private List<EnterprisePracticePair> dbPairs;
        #endregion Setup

        [SetUp]
        public void SetUp()
        {
            this.dbPairs = new List<EnterprisePracticePair>();
        }

        #region CreateEnterpriseList Tests
        [Test]
        public void Test_Create_Enterprise_List_With_Blank_List()
        {
            // An empty input must still produce a list object, not null.
            List<Enterprise> enterprises = EnterpriseHelper.CreateEnterpriseList(this.dbPairs);
            Assert.IsNotNull(enterprises);
            Assert.AreEqual(enterprises.Count, 0);
        }

        [Test]
        public void Test_Create_Enterprise_List_With_One_Element()
        {
            // One row should give one enterprise holding exactly one practice, both copied from
            // that row.
            var pair = this.GetFirstPair();
            this.dbPairs = new List<EnterprisePracticePair>() { pair };

            var enterprises = EnterpriseHelper.CreateEnterpriseList(this.dbPairs);
            Assert.AreEqual(enterprises.Count, 1);
            this.TestEnterprisesAreEqual(enterprises[0], pair);
            Assert.AreEqual(enterprises[0].Practices.Count, 1);
            this.TestPracticesAreEqual(enterprises[0].Practices[0], pair);
        }

        [Test]
        public void Test_Create_Enterprise_List_With_Multiple_Enterprises()
        {
            var pair1 = this.GetFirstPair();
            var pair2 = this.GetSecondPair();
            var pair3 = this.GetThirdPair();
            // Input order is enterprise 1, 2, 1. The expected result is enterprise "1" with
            // Practice1 and Practice3, followed by enterprise "2" with Practice2. The later row
            // for enterprise 1 merges into the earlier group instead of starting a third
            // enterprise.
            this.dbPairs = new List<EnterprisePracticePair>() { pair1, pair2, pair3 };
            var enterprises = EnterpriseHelper.CreateEnterpriseList(this.dbPairs);

            Assert.AreEqual(enterprises.Count, 2);
            Assert.AreEqual(enterprises[0].Practices.Count, 2);
            Assert.AreEqual(enterprises[1].Practices.Count, 1);

            this.TestEnterprisesAreEqual(enterprises[0], pair1);
            // Checks that pair3 landed in the same enterprise as pair1, not in a new one.
            this.TestEnterprisesAreEqual(enterprises[0], pair3);
            this.TestEnterprisesAreEqual(enterprises[1], pair2);

            this.TestPracticesAreEqual(enterprises[0].Practices[0], pair1);
            this.TestPracticesAreEqual(enterprises[0].Practices[1], pair3);
            this.TestPracticesAreEqual(enterprises[1].Practices[0], pair2);
        }
        #endregion CreateEnterpriseList Tests

        #region Helpers
        private EnterprisePracticePair GetFirstPair()
        {
            return new EnterprisePracticePair() { EnterpriseId = "1", EnterpriseName = "Enterprise1", PracticeId = "1", PracticeName = "Practice1" };
        }

        private EnterprisePracticePair GetSecondPair()
        {
            return new EnterprisePracticePair() { EnterpriseId = "2", EnterpriseName = "Enterprise2", PracticeId = "2", PracticeName = "Practice2" };
        }

        private EnterprisePracticePair GetThirdPair()
        {
            // Shares EnterpriseId "1" and the same name with the first pair, which is what makes
            // the grouping test merge them.
            return new EnterprisePracticePair() { EnterpriseId = "1", EnterpriseName = "Enterprise1", PracticeId = "3", PracticeName = "Practice3" };
        }

        /// <summary>
        /// Compares only Id and Name. Practice contents are checked separately.
        /// </summary>
        private void TestEnterprisesAreEqual(Enterprise enterprise, EnterprisePracticePair pair)
        {
            Assert.AreEqual(enterprise.Id, pair.EnterpriseId);
            Assert.AreEqual(enterprise.Name, pair.EnterpriseName);
        }

        private void TestPracticesAreEqual(Practice practice, EnterprisePracticePair pair)
        {
            Assert.AreEqual(practice.Id, pair.PracticeId);
            Assert.AreEqual(practice.Name, pair.PracticeName);
        }
        #endregion Helpers
    }
}
