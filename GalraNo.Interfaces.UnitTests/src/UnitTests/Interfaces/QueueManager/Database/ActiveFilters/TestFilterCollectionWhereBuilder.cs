/*
 * Tests FilterCollectionWhereBuilder, which asks a factory for one where-builder per
 * ActiveFilterSummary and joins their non-empty clauses. Rhino Mocks stands in for the factory and
 * the builders, so only the joining rules are checked. Each clause gets a leading ' AND ' and a
 * trailing space, and empty clauses add nothing.
 */
using NUnit.Framework;
using Rhino.Mocks;
using Rhino.Mocks.Interfaces;
using System;
using System.Collections.Generic;

using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using GalraNo.Interfaces.QueueManager.Database.ActiveFilters;


namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database.ActiveFilters
{
  [TestFixture]
  public class TestFilterCollectionWhereBuilder
  {
    private IFilterWhereBuilderFactory factory;
    private FilterCollectionWhereBuilder sut;

    [SetUp]
    public void SetUp()
    {
      // A fresh factory mock per test keeps one test's expectations from answering another test's
      // calls.
      this.factory = MockRepository.GenerateMock<IFilterWhereBuilderFactory>();
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Factory_Throws_Exception()
    {
      // The constructor itself must reject a null factory; the test ends at construction.
      this.sut = new FilterCollectionWhereBuilder(null);
    }

    [Test]
    public void Test_Empty_Where_Statements_Are_Skipped()
    {
      this.sut = new FilterCollectionWhereBuilder(this.factory);
      var list = new List<ActiveFilterSummary>{new ActiveFilterSummary(), new ActiveFilterSummary(), new ActiveFilterSummary()};
      IFilterWhereBuilder summaryBuilder = MockRepository.GenerateMock<IFilterWhereBuilder>();

      summaryBuilder.Expect(f => f.GetWhereStatement()).Return(string.Empty).Repeat.Any();
      this.factory.Expect(f => f.CreateFilterWhereBuilder(Arg<ActiveFilterSummary>.Is.Anything)).Return(summaryBuilder).Repeat.Any();

      // All three builders return empty text, so the result must be empty rather than a run of '
      // AND ' fragments.
      Assert.AreEqual(string.Empty, this.sut.GetWhereStatement(list));
    }

    [Test]
    public void Test_Single_Where_Statement()
    {
      this.sut = new FilterCollectionWhereBuilder(this.factory);
      var list = new List<ActiveFilterSummary> {new ActiveFilterSummary()};
      IFilterWhereBuilder summaryBuilder = MockRepository.GenerateMock<IFilterWhereBuilder>();

      summaryBuilder.Expect(f => f.GetWhereStatement()).Return("where something").Repeat.Any();
      this.factory.Expect(f => f.CreateFilterWhereBuilder(Arg<ActiveFilterSummary>.Is.Anything)).Return(summaryBuilder).Repeat.Any();

      // One clause gets ' AND ' in front and a space after it.
      Assert.AreEqual(" AND where something ", this.sut.GetWhereStatement(list));
    }

    [Test]
    public void Test_Compound_Where_Statement()
    {
      this.sut = new FilterCollectionWhereBuilder(this.factory);
      var list = new List<ActiveFilterSummary> { new ActiveFilterSummary(), new ActiveFilterSummary(), new ActiveFilterSummary() };
      IFilterWhereBuilder summaryBuilder = MockRepository.GenerateMock<IFilterWhereBuilder>();

      // Each reply is queued for two calls, yet the expected text holds each reply once. This test
      // therefore expects two GetWhereStatement calls per filter, with the replies used in filter
      // order.
      summaryBuilder.Expect(f => f.GetWhereStatement()).Return("something").Repeat.Twice();
      summaryBuilder.Expect(f => f.GetWhereStatement()).Return("another thing").Repeat.Twice();
      summaryBuilder.Expect(f => f.GetWhereStatement()).Return("a third thing").Repeat.Twice();
      this.factory.Expect(f => f.CreateFilterWhereBuilder(Arg<ActiveFilterSummary>.Is.Anything)).Return(summaryBuilder).Repeat.Any();

      Assert.AreEqual(" AND something  AND another thing  AND a third thing ", this.sut.GetWhereStatement(list));
    }
  }
}
