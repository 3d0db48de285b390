/*
 * Checks the Allergy contract's caption text, completeness flag and equivalence comparison. Every
 * test builds fresh instances through the private factory methods, so a field changed in one
 * assertion never carries into the next. The equivalence test starts from a fully populated
 * baseline and changes one field at a time. That shows which fields take part in the comparison
 * and which are ignored.
 */
#region Using Statements
using System;
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestAllergy
    {
        [Test]
        public void Test_Get_Caption_String()
        {
            // The expected caption is Desc, Code and TypeDescription joined by " , ". The second
            // allergy differs only in TypeId and gives the same caption, so TypeId is not part of
            // it.
            Assert.AreEqual("D , C , TypeDesc", GetFullAllergy1().GetCaptionString());
            Assert.AreEqual("D , C , TypeDesc", GetFullAllergy2().GetCaptionString());
            // With only Code set, the caption is just that value, with no stray separators for the
            // missing parts. With Code and TypeDescription set, the two are joined by the same
            // separator.
            Assert.AreEqual("Code", GetIncompleteAllergy1().GetCaptionString());
            Assert.AreEqual("TheCode , TypeDescription", GetIncompleteAllergy2().GetCaptionString());
        }
        [Test]
        public void Test_Is_Complete()
        {
            var allergy1 = GetFullAllergy1();

            // Completeness needs both Code and TypeId to be non-empty. Each of these cases blanks
            // one or both and expects false.
            var allergy2 = new Allergy { Code = "ACode", TypeId = string.Empty };
            var allergy3 = new Allergy { Code = string.Empty, TypeId = "ATypeId" };
            var allergy4 = new Allergy { Code = string.Empty, TypeId = string.Empty };

            Assert.IsTrue(allergy1.IsComplete);

            Assert.IsFalse(allergy2.IsComplete);
            Assert.IsFalse(allergy3.IsComplete);
            Assert.IsFalse(allergy4.IsComplete);
        }
        [Test]
        public void Test_IRem_Equivalent()
        {
            var allergy = GetFullAllergy1();
            var result = GetFullAllergy1();
            Assert.IsTrue(allergy.IsEquivalent(result));

            // Each block starts from a new baseline so exactly one field differs from the
            // reference. TypeId, Code, Desc and TypeDescription must each break equivalence.
            result = GetFullAllergy1();
            result.TypeId = "3";
            Assert.IsFalse(allergy.IsEquivalent(result));

            result = GetFullAllergy1();
            result.Code = "X";
            Assert.IsFalse(allergy.IsEquivalent(result));

            result = GetFullAllergy1();
            result.Desc = "Y";
            Assert.IsFalse(allergy.IsEquivalent(result));

            result = GetFullAllergy1();
            result.TypeDescription = "2";
            Assert.IsFalse(allergy.IsEquivalent(result));

            // ExternalCode, ExternalTypeId and Index are expected to be left out of the
            // comparison, so changing any of them still counts as equivalent.
            result = GetFullAllergy1();
            result.ExternalCode = "3";
            Assert.IsTrue(allergy.IsEquivalent(result));

            result = GetFullAllergy1();
            result.ExternalTypeId = "4";
            Assert.IsTrue(allergy.IsEquivalent(result));

            result = GetFullAllergy1();
            result.Index = "5";
            Assert.IsTrue(allergy.IsEquivalent(result));
        }

        private Allergy GetFullAllergy1()
        {
            var allergy = new Allergy
                              {
                                  TypeId = "TypeId",
                                  Code = "C",
                                  Desc = "D",
                                  TypeDescription = "TypeDesc",
                                  ExternalCode = "ECode",
                                  ExternalTypeId = "EType",
                                  Index = "0"
                              };
            return allergy;
        }

        private Allergy GetFullAllergy2()
        {
            var allergy = new Allergy
            {
                TypeId = "TypeId2",
                Code = "C",
                Desc = "D",
                TypeDescription = "TypeDesc",
                ExternalCode = "ECode",
                ExternalTypeId = "EType",
                Index = "0"
            };
            return allergy;
        }

        private Allergy GetIncompleteAllergy1()
        {
            return new Allergy { Code = "Code" };
        }

        private Allergy GetIncompleteAllergy2()
        {
            return new Allergy { Code = "TheCode", TypeDescription = "TypeDescription" };
        }
    }
}
