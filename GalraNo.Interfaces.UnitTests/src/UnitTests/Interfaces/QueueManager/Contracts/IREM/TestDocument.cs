/*
 * Checks Document's caption and equivalence. The caption is expected to be "Document" followed by
 * the zero-based Index plus one. Equivalence is expected to take Index and the Categories list
 * into account.
 */
#region Using Statements
using System;
using System.Collections.Generic;
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestDocument
    {
        [Test]
        public void Test_Get_Caption_String()
        {
            var doc = GetFullDocument();

            Assert.AreEqual("Document1", doc.GetCaptionString());
            // Index 3 gives "Document4", the same one-based numbering as Index 0 giving
            // "Document1".
            doc.Index = 3;
            Assert.AreEqual("Document4", doc.GetCaptionString());
        }
        [Test]
        public void Test_Is_Equivalent()
        {
            var doc = GetFullDocument();
            var result = GetFullDocument();
            Assert.IsTrue(doc.IsEquivalent(result));

            result = GetFullDocument();
            result.Index = 1;
            Assert.IsFalse(doc.IsEquivalent(result));

            result = GetFullDocument();
            // Adding a third, default Category makes the list longer than the baseline's two,
            // which must break equivalence.
            result.Categories.Add(new Category());
            Assert.IsFalse(doc.IsEquivalent(result));

            result = GetFullDocument();
            // The two replacement categories have Ids 6 and 7 instead of the baseline's 5 and 4.
            // The count stays at two, yet equivalence must still fail.
            result.Categories = new List<Category>();
            result.Categories.Add(new Category("6", string.Empty));
            result.Categories.Add(new Category("7", string.Empty));
            Assert.IsFalse(doc.IsEquivalent(result));
        }

        private Document GetFullDocument()
        {
            var document = new Document
                               {
                                   Description = "Description",
                                   Source = "Source",
                                   Categories = new List<Category>() { new Category { Id = "5" }, new Category { Id = "4" } },
                                   Index = 0,
                                   ContentType = "ContentType",
                                   Content = "Content"
                               };
            return document;
        }
    }
}
