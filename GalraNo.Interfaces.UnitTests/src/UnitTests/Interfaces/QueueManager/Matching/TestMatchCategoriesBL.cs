/*
 * Tests MatchCategoriesBL against Rhino Mocks doubles for its logger, repository, message updater,
 * category input, auditor and user, all rebuilt before every test. The constructor tests null out
 * one dependency at a time and expect an ArgumentNullException. The MatchCategories tests script
 * what the category input returns (Cancel or Update) and how the repository answers a row lookup,
 * then run the method on a list of queue ids and check the returned status. The full-path test
 * also checks the calls on the updater, repository and auditor, and inspects the audit entry and
 * the saved IREM string. The expected IREM comes from running the real IRemEditorBL on the row's
 * original IREM, so the assertion tracks that editor's output rather than a fixed string.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.Matching;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{
    [TestFixture]
    public class TestMatchCategoriesBL
    {
        #region Field Declarations

        /// <summary>
        /// These fields are reassigned in SetUp, so no mock setup or recorded call carries over
        /// from one test to the next.
        /// </summary>
        private ICoreLogger logger;
        private IIntrfQueueRepository repository;
        private IMessageUpdater updater;
        private ICategoryInput categoriesInput;
        private IAuditor auditor;
        private IUser user;

        /// <summary>
        /// The system under test is built inside each test rather than in SetUp, so a constructor
        /// test can null a dependency first.
        /// </summary>
        private MatchCategoriesBL sut;

        #endregion

        #region SetUp Method(s)

        [SetUp]
        public void SetUp()
        {
            logger = MockRepository.GenerateMock<ICoreLogger>();
            repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            updater = MockRepository.GenerateMock<IMessageUpdater>();
            categoriesInput = MockRepository.GenerateMock<ICategoryInput>();
            auditor = MockRepository.GenerateMock<IAuditor>();
            user = MockRepository.GenerateMock<IUser>();
            // Repeat.Any lets UserId be read any number of times; the literal 55 passed to
            // UpdateRowAsHoldingTankModified in the tests below pairs with this value.
            user.Expect(u => u.UserId).Return("55").Repeat.Any();
        }
 
        #endregion

        #region Ctor Unit Tests

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            // Only the logger is nulled and the other five arguments stay valid mocks, so the
            // expected ArgumentNullException points at this argument.
            logger = null;
            sut = new MatchCategoriesBL(logger, repository, updater, categoriesInput, auditor, user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            repository = null;
            sut = new MatchCategoriesBL(logger, repository, updater, categoriesInput, auditor, user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Message_Updater_Throws_Exception()
        {
            updater = null;
            sut = new MatchCategoriesBL(logger, repository, updater, categoriesInput, auditor, user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Input_Throws_Exception()
        {
            categoriesInput = null;
            sut = new MatchCategoriesBL(logger, repository, updater, categoriesInput, auditor, user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            auditor = null;
            sut = new MatchCategoriesBL(logger, repository, updater, categoriesInput, auditor, user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            user = null;
            sut = new MatchCategoriesBL(logger, repository, updater, categoriesInput, auditor, user);
        }

        #endregion

        #region MatchCategories Method Unit Tests

        [Test]
        public void Test_Match_Categories_Is_Cancelled_And_Execution_Stops_And_Returns_Result()
        {
            // This id equals the QueueId that GetMessageRow sets, so the lookup expectation keyed
            // on queueIds[0] and the row's own id refer to the same string.
            List<string> queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
            List<Category> updatedCategories = new List<Category>() { new Category("NewCategory", "Original") };
            IMessageRow message = GetMessageRow();
            // The expected IREM is computed even though a cancelled run has no category list to
            // apply; it only feeds the save expectation below.
            string expectedIRem = GetChangedIRem(message.OriginalIREM, updatedCategories);

            // A Cancel result carries no Input list, and Repeat.Any allows the prompt to be
            // answered any number of times.
            categoriesInput.Expect(a => a.GetCategoryInput(Arg<List<Category>>.Is.Anything)).Return(new CategoryInputResult()
                                                                                                          {
                                                                                                              Type = MatchInputType.Cancel
                                                                                                          }).Repeat.Any();
            repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();
            // The mocks' expectations are never verified in this test, so this Expect acts only as
            // a stub that answers true.
            repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            sut = new MatchCategoriesBL(logger, repository, updater, categoriesInput, auditor, user);
            MatchChangeResult result = sut.MatchCategories(queueIds);

            // A cancelled selection is expected to end with Success, not Error.
            Assert.AreEqual(MatchChangeStatus.Success, result.Status);
        }

        [Test]
        public void Test_Match_Categories_Returns_Error_Result_When_Exception_Caught()
        {
            List<string> queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
            List<Category> updatedCategories = new List<Category>() { new Category("NewCategory", "Original") };
            IMessageRow message = GetMessageRow();
            string expectedIRem = GetChangedIRem(message.OriginalIREM, updatedCategories);

            categoriesInput.Expect(a => a.GetCategoryInput(Arg<List<Category>>.Is.Anything)).Return(new CategoryInputResult()
                                                                                                    {
                                                                                                        Type = MatchInputType.Update,
                                                                                                        Input = updatedCategories
                                                                                                    }).Repeat.Any();
            // The row lookup throws a plain Exception, and the assertion below requires
            // MatchCategories to turn it into an Error result rather than let it escape.
            repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Throw(new Exception());
            repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            sut = new MatchCategoriesBL(logger, repository, updater, categoriesInput, auditor, user);
            MatchChangeResult result = sut.MatchCategories(queueIds);

            Assert.AreEqual(MatchChangeStatus.Error, result.Status);
        }

        [Test]
        public void Test_Match_Category()
        {
            List<string> queueIds = new List<string>() {"00000000-0000-0000-0000-000000000001"};
            List<Category> updatedCategories = new List<Category>() { new Category("NewCategory", "Original") };
            IMessageRow message = GetMessageRow();
            string expectedIRem = GetChangedIRem(message.OriginalIREM, updatedCategories);

            categoriesInput.Expect(a => a.GetCategoryInput(Arg<List<Category>>.Is.Anything)).Return(new CategoryInputResult()
                                                                                                    {
                                                                                                        Type = MatchInputType.Update,
                                                                                                        Input = updatedCategories
                                                                                                    }).Repeat.Any();
            // Repeat.Any keeps the same message object coming back however often the row is
            // fetched.
            repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();
            // The save is stubbed only for this exact id, expected IREM and user id 55; the IREM
            // argument is checked directly further down.
            repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            sut = new MatchCategoriesBL(logger, repository, updater, categoriesInput, auditor, user);
            MatchChangeResult result = sut.MatchCategories(queueIds);

            // With one id, an update selection and a row that was fetched, saved and audited, the
            // expected status is Success, so any change to how the status is chosen has to keep
            // this outcome.
            Assert.AreEqual(MatchChangeStatus.Success, result.Status);
            // AtLeastOnce accepts repeated lookups of the same id, not just a single one.
            repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueIds[0]), options => options.Repeat.AtLeastOnce());
            // The updater must receive the same message object that the repository returned for
            // the id.
            updater.AssertWasCalled(u => u.UpdateMessage(message), options => options.Repeat.AtLeastOnce());
            // Any arguments are accepted here so that a wrong IREM fails the clearer equality
            // check at the end instead.
            repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));

            // GetArgumentsForCallsMadeOn returns one argument array per call, so [0][0] is the
            // first argument of the first Match call.
            AuditEntry auditEntry = auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
            // QueueId is turned into text with ToString so it can be compared against the id
            // string passed in.
            Assert.AreEqual(queueIds[0], auditEntry.QueueId.ToString());
            // The match type is stored as the enum's name, so the test compares it against
            // MatchType.Categories.ToString().
            Assert.AreEqual(MatchType.Categories.ToString(), auditEntry.MatchType);
            Assert.AreEqual(message.Type, auditEntry.MessageType);
            // The row's Comments value is expected to appear in the audit entry as the holding
            // tank reason.
            Assert.AreEqual(message.Comments, auditEntry.HoldingTankReason);
            Assert.AreEqual(message.PersonId, auditEntry.PersonId);

            // Index [0][1] selects the second argument, the IREM string, of the first
            // UpdateRowAsHoldingTankModified call.
            string actualIRem = repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything))[0][1] as string;
            Assert.AreEqual(expectedIRem, actualIRem);
        }

        [Test]
        public void Test_Match_Categories_Returns_Error_With_Empty_Categories_List()
        {
            // With no queue ids at all, the assertion below requires an Error status rather than
            // an empty success.
            List<string> queueIds = new List<string>();
            List<Category> updatedCategories = new List<Category>() { new Category("NewCategory", "Original") };
            IMessageRow message = GetMessageRow();
            string expectedIRem = GetChangedIRem(message.OriginalIREM, updatedCategories);

            categoriesInput.Expect(a => a.GetCategoryInput(Arg<List<Category>>.Is.Anything)).Return(new CategoryInputResult()
                                                                                                    {
                                                                                                        Type = MatchInputType.Update,
                                                                                                        Input = updatedCategories
                                                                                                    }).Repeat.Any();
            // Without a Repeat clause this lookup stub answers only once, and it accepts any id.
            repository.Expect(r => r.GetQueueInterfaceRow(Arg<string>.Is.Anything)).Return(message);
            repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            sut = new MatchCategoriesBL(logger, repository, updater, categoriesInput, auditor, user);
            MatchChangeResult result = sut.MatchCategories(queueIds);

            Assert.AreEqual(MatchChangeStatus.Error, result.Status);
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Both the original and the modified IREM come from the same helper document, so the two
        /// start out with equal text; PersonId, Type and Comments are fixed so the audit assertions
        /// can compare them directly.
        /// </summary>
        private IMessageRow GetMessageRow()
        {
            return new MessageRowTestHelper()
                   {
                       QueueId = "00000000-0000-0000-0000-000000000001",
                       OriginalIREM = IRemXDocumentHelper.CreateDocumentIRem().ToString(),
                       ModifiedIREM = IRemXDocumentHelper.CreateDocumentIRem().ToString(),
                       Type = Purpose.Document.ToString(),
                       PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
                       Comments = "I don't like it."
                   };
        }

        /// <summary>
        /// The real IRemEditorBL is run with the mock logger from SetUp, so the expected text is
        /// whatever ChangeCategories produces for the given categories; it must be called after
        /// SetUp.
        /// </summary>
        private string GetChangedIRem(string originalIRem, List<Category> categories)
        {
            var iremEditorBL = new GalraNo.Interfaces.QueueManager.IREM.Edit.IRemEditorBL(originalIRem, logger);
            // The categories are applied to the editor's copy, and the IRem read below returns the
            // edited text.
            iremEditorBL.ChangeCategories(categories);
            return iremEditorBL.IRem;
        }

        #endregion
    }
}
