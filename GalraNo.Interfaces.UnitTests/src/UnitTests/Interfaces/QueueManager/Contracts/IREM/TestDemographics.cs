/*
 * Checks Demographics for completeness, equivalence and the formatted full name. Completeness is
 * expected to hinge on PersonId being non-empty. The equivalence test rebuilds a full record
 * before each change, so exactly one field differs from the reference. Each of the seven fields,
 * when changed, must break equivalence. The full-name test fixes the layout as last name, a comma,
 * then first and middle names.
 */
#region Namespace

using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using NUnit.Framework;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestDemographics
    {
        [Test]
        public void Test_Is_Complete()
        {
            var demographics1 = new Demographics { PersonId = "564" };
            var demographics2 = new Demographics { PersonId = string.Empty };
         
            Assert.IsTrue(demographics1.IsComplete);
            Assert.IsFalse(demographics2.IsComplete);
        }

        [Test]
        public void Test_Is_Equivalent()
        {
            var demographics1 = GetFullDemographics();
            var demographics2 = GetFullDemographics();
            Assert.IsTrue(demographics1.IsEquivalent(demographics2));

            // LastName, MiddleName, FirstName, DOB, Sex, SSN and PersonId are each changed in
            // turn. A false result for all seven means every one of them takes part in the
            // comparison.
            demographics2 = GetFullDemographics();
            demographics2.LastName = "A";
            Assert.IsFalse(demographics1.IsEquivalent(demographics2));
            
            demographics2 = GetFullDemographics();
            demographics2.MiddleName = "B";
            Assert.IsFalse(demographics1.IsEquivalent(demographics2));
            
            demographics2 = GetFullDemographics();
            demographics2.FirstName = "C";
            Assert.IsFalse(demographics1.IsEquivalent(demographics2));
            
            demographics2 = GetFullDemographics();
            demographics2.DOB = "D";
            Assert.IsFalse(demographics1.IsEquivalent(demographics2));
            
            demographics2 = GetFullDemographics();
            demographics2.Sex = "E";
            Assert.IsFalse(demographics1.IsEquivalent(demographics2));
            
            demographics2 = GetFullDemographics();
            demographics2.SSN = "F";
            Assert.IsFalse(demographics1.IsEquivalent(demographics2));
            
            demographics2 = GetFullDemographics();
            demographics2.PersonId = "G";
            Assert.IsFalse(demographics1.IsEquivalent(demographics2));
        }

        [Test]
        public void Test_Full_Name_Text()
        {
            var demo = GetFullDemographics();
            // LastName "Unittest", FirstName "Jim" and MiddleName "Ed" must give "Unittest, Jim
            // Ed".
            Assert.AreEqual("Unittest, Jim Ed", demo.FullNameText);
        }

        /// <summary>
        /// Sets all seven fields, so any single later change is visible to the equivalence check.
        /// </summary>
        private Demographics GetFullDemographics()
        {
            var demographics = new Demographics
                                   {
                                       FirstName = "Jim",
                                       MiddleName = "Ed",
                                       LastName = "Unittest",
                                       DOB = "06/05/10",
                                       Sex = "Female",
                                       SSN = "111223333",
                                       PersonId = "66"
                                   };
            return demographics;
        }
    }
}
