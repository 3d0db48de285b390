/*
 * Unit tests for MatchProviderBL, which takes a logger, queue repository, message updater,
 * provider input source, auditor and user, and is checked through mocks of all six. SetUp rebuilds
 * every mock before each test, and each test replaces what it needs before CreateSut builds the
 * object from the current field values. The match tests stub the provider input and the queue row,
 * then run the real IRemEditorBL on the original IREM to get the expected edited IREM. They then
 * call MatchProvider or MatchLabProvider and check the returned status, the repository reads, the
 * message update, the audit entry and the IREM string passed to UpdateRowAsHoldingTankModified.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Matching;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{
  [TestFixture]
  public class TestMatchProviderBL
  {
    /// <summary>
    /// Dependencies handed to the constructor; SetUp recreates them before every test, so a test
    /// that sets one to null does not affect the others.
    /// </summary>
    private ICoreLogger logger;
    private IIntrfQueueRepository repository;
    private IMessageUpdater updater;
    private IProviderInput providerInput;
    private IAuditor auditor;
    private IUser user;
    /// <summary>
    /// Built only by CreateSut, so each test must finish its arrangements before it calls
    /// CreateSut.
    /// </summary>
    private MatchProviderBL sut;

    [SetUp]
    public void SetUp()
    {
      logger = MockRepository.GenerateMock<ICoreLogger>();
      repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
      updater = MockRepository.GenerateMock<IMessageUpdater>();
      providerInput = MockRepository.GenerateMock<IProviderInput>();
      auditor = MockRepository.GenerateMock<IAuditor>();
      user = MockRepository.GenerateMock<IUser>();
      // The user id is stubbed as "55" for any number of reads; the update expectations in the
      // tests use the integer 55 to match it.
      user.Expect(u => u.UserId).Return("55").Repeat.Any();
    }

    /// <summary>
    /// Each null-argument test clears one dependency and expects the constructor to throw
    /// ArgumentNullException, so the test passes only if CreateSut throws.
    /// </summary>
    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Logger_Throws_Exception()
    {
      logger = null;
      CreateSut();
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Repository_Throws_Exception()
    {
      repository = null;
      CreateSut();
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Message_Updater_Throws_Exception()
    {
      updater = null;
      CreateSut();
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Input_Throws_Exception()
    {
      providerInput = null;
      CreateSut();
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Auditor_Throws_Exception()
    {
      auditor = null;
      CreateSut();
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_User_Throws_Exception()
    {
      user = null;
      CreateSut();
    }

    private void CreateSut()
    {
      // Reads the fields at call time, which is why the null tests assign null before calling
      // this.
      sut = new MatchProviderBL(logger, repository, updater, providerInput, auditor, user);
    }

    [Test]
    public void Test_Match_Provider_Is_Cancelled_And_Execution_Stops_And_Returns_Result()
    {
      var queueIds = new List<string>() {"00000000-0000-0000-0000-000000000001"};
      var provider = GetProvider();
      var message = GetMessageRow();

      var expectedIRem = GetChangedIRem(message.OriginalIREM, provider);

      // Cancel is set up and no queue row is stubbed, because the test expects MatchProvider to
      // stop before reading any row.
      SetUpProviderInputToReturnCancel();
      AddQueueEntryToDB(queueIds[0], message);
      repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

      CreateSut();
      var result = sut.MatchProvider(queueIds);

      Assert.AreEqual(MatchChangeStatus.Cancel, result.Status);
      // Proves that cancelling ends the run before any queue row is fetched.
      repository.AssertWasNotCalled(r => r.GetQueueInterfaceRow(Arg<string>.Is.Anything));
    }

    [Test]
    public void Test_Match_Provider_Returns_Error_Result_When_Exception_Caught()
    {
      var queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
      var provider = GetProvider();
      var message = GetMessageRow();

      var expectedIRem = GetChangedIRem(message.OriginalIREM, provider);

      SetUpProviderInputToReturnMatch(provider);
      // The row lookup throws, and the test expects MatchProvider to catch it and return Error
      // instead of letting the exception escape.
      repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Throw(new Exception());
      repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

      CreateSut();
      var result = sut.MatchProvider(queueIds);

      Assert.AreEqual(MatchChangeStatus.Error, result.Status);
    }

    [Test]
    public void Test_Match_Provider()
    {
      var queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
      var provider = GetProvider();
      var message = GetMessageRow();

      var expectedIRem = GetChangedIRem(message.OriginalIREM, provider);

      SetUpProviderInputToReturnMatch(provider);
      AddQueueEntryToDB(queueIds[0], message);
      repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

      CreateSut();
      var result = sut.MatchProvider(queueIds);

      Assert.AreEqual(MatchChangeStatus.Success, result.Status);
      // The helper checks below read the calls recorded by the mocks, so they must run after
      // MatchProvider has returned.
      Test_DB_Call_Was_Made(queueIds);
      Test_Message_Was_Updated(message);
      Test_DB_Was_Updated();
      Test_Auditor_Called_Correctly(queueIds, message, MatchType.Provider);
      var iremSavedToDB = GetIremSavedToDB();
      // The saved IREM must equal exactly what IRemEditorBL.ChangeProvider produces from the same
      // original document.
      Assert.AreEqual(expectedIRem, iremSavedToDB);
    }

    [Test]
    public void Test_Match_HIEDocument_Provider()
    {
      var queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
      var provider = GetProvider();
      // Same flow as Test_Match_Provider, but the document is built with an HIE provider and the
      // row type is PriorXDR.
      var message = GetHieMessageRow();

      var expectedIRem = GetChangedIRem(message.OriginalIREM, provider);

      SetUpProviderInputToReturnMatch(provider);
      AddQueueEntryToDB(queueIds[0], message);
      repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

      CreateSut();
      var result = sut.MatchProvider(queueIds);

      Assert.AreEqual(MatchChangeStatus.Success, result.Status);
      Test_DB_Call_Was_Made(queueIds);
      Test_Message_Was_Updated(message);
      Test_DB_Was_Updated();
      Test_Auditor_Called_Correctly(queueIds, message, MatchType.Provider);
      var iremSavedToDB = GetIremSavedToDB();
      Assert.AreEqual(expectedIRem, iremSavedToDB);
    }

    [Test]
    public void Test_MatchLabProvider()
    {
      var queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
      var provider = GetProvider();
      var message = GetLabMessageRow();
      var labIndex = 0;

      // The expected document comes from ChangeLabProvider with lab index 0, not from the
      // encounter-level ChangeProvider.
      var expectedIRem = GetChangedLabIRem(message.OriginalIREM, provider, labIndex);

      SetUpProviderInputToReturnMatch(provider);
      AddQueueEntryToDB(queueIds[0], message);
      repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

      CreateSut();
      var result = sut.MatchLabProvider(queueIds, labIndex);

      Assert.AreEqual(MatchChangeStatus.Success, result.Status);
      Test_DB_Call_Was_Made(queueIds);
      Test_Message_Was_Updated(message);
      Test_DB_Was_Updated();
      // A lab match must be audited as LabProvider, unlike the MatchProvider tests, which expect
      // Provider.
      Test_Auditor_Called_Correctly(queueIds, message, MatchType.LabProvider);
      var iremSavedToDB = GetIremSavedToDB();
      Assert.AreEqual(expectedIRem, iremSavedToDB);
    }

    [Test]
    public void Test_MatchProvider_Only_Changes_Encounter_Provider_When_A_Lab_Message_Has_Multiple_Lab_Orders()
    {
      var queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
      var provider = GetProvider();
      var message = GetLabMessageRowWithMultipleLabOrders();

      // With several lab orders, the expected result is the plain provider edit, so no lab order's
      // provider may change.
      var expectedIRem = GetChangedIRem(message.OriginalIREM, provider);

      SetUpProviderInputToReturnMatch(provider);
      AddQueueEntryToDB(queueIds[0], message);
      repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

      CreateSut();
      var result = sut.MatchProvider(queueIds);

      Assert.AreEqual(MatchChangeStatus.Success, result.Status);
      Test_DB_Call_Was_Made(queueIds);
      Test_Message_Was_Updated(message);
      Test_DB_Was_Updated();
      Test_Auditor_Called_Correctly(queueIds, message, MatchType.Provider);
      var iremSavedToDB = GetIremSavedToDB();
      Assert.AreEqual(expectedIRem, iremSavedToDB);
    }

    [Test]
    public void Test_MatchProvider_Changes_Encounter_Provider_And_Lab_Provider_When_A_Lab_Message_Has_One_Lab_Order()
    {
      var queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
      var provider = GetProvider();
      var message = GetLabMessageRow();
      var labIndex = 0;

      // With a single lab order, plain MatchProvider is expected to produce the same document as a
      // lab edit at index 0, while the audit type stays Provider.
      var expectedIRem = GetChangedLabIRem(message.OriginalIREM, provider, labIndex);

      SetUpProviderInputToReturnMatch(provider);
      AddQueueEntryToDB(queueIds[0], message);
      repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

      CreateSut();
      var result = sut.MatchProvider(queueIds);

      Assert.AreEqual(MatchChangeStatus.Success, result.Status);
      Test_DB_Call_Was_Made(queueIds);
      Test_Message_Was_Updated(message);
      Test_DB_Was_Updated();
      Test_Auditor_Called_Correctly(queueIds, message, MatchType.Provider);
      var iremSavedToDB = GetIremSavedToDB();
      Assert.AreEqual(expectedIRem, iremSavedToDB);
    }

    #region Asserts

    private void Test_DB_Call_Was_Made(List<string> queueIds)
    {
      // Matched by the exact queue id from the input list; it must be read at least once.
      repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueIds[0]),
        options => options.Repeat.AtLeastOnce());
    }

    private void Test_Message_Was_Updated(IMessageRow message)
    {
      // The updater must receive the same message row that the repository stub returned.
      updater.AssertWasCalled(u => { u.UpdateMessage(message); }, options => options.Repeat.AtLeastOnce());
    }

    private void Test_DB_Was_Updated()
    {
      repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
    }

    private void Test_Auditor_Called_Correctly(List<string> queueIds, IMessageRow message,
      MatchType expectedMatchType)
    {
      auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));
      // Index [0][0] is the first argument of the first Match call, so only the first audit entry
      // is checked.
      var passedInParameters = auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything));
      var auditRecord = passedInParameters[0][0] as AuditEntry;
      // The audit queue id is compared as text against the string id passed to MatchProvider.
      Assert.AreEqual(queueIds[0], auditRecord.QueueId.ToString());
      Assert.AreEqual(expectedMatchType.ToString(), auditRecord.MatchType);
      Assert.AreEqual(message.Type, auditRecord.MessageType);
      // The row's Comments text is expected to be carried into the audit entry as the holding-tank
      // reason.
      Assert.AreEqual(message.Comments, auditRecord.HoldingTankReason);
      Assert.AreEqual(message.PersonId, auditRecord.PersonId);
    }

    private string GetIremSavedToDB()
    {
      var passedInParameters = repository.GetArgumentsForCallsMadeOn(r => 
        r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
      // Index [0][1] is the second argument, which is the IREM string, of the first
      // UpdateRowAsHoldingTankModified call; the test using it fails if that method was never
      // called.
      var iremSavedToDB = passedInParameters[0][1] as string;
      return iremSavedToDB;
    }


    #endregion

    #region Test Helpers

    private IMessageRow GetMessageRow()
    {
      // A medication IREM; the original and modified IREM both start as this same serialized text.
      var iremDocument = IRemXDocumentHelper.CreateMedicationIRem();
      var iremString = iremDocument.ToString();
      var row = new MessageRowTestHelper()
      {
        QueueId = "00000000-0000-0000-0000-000000000001",
        OriginalIREM = iremString,
        ModifiedIREM = iremString,
        Type = Purpose.MedicationWithPrescription.ToString(),
        PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
        Comments = "I don't like it."
      };

      return row;
    }

    private IMessageRow GetLabMessageRow()
    {
      // A lab-order document for which the tests expect one lab order, the case where
      // MatchProvider also edits the lab provider.
      var iremDocument = IRemXDocumentHelper.CreateLabOrderIRem();
      var iremString = iremDocument.ToString();
      var row = new MessageRowTestHelper()
      {
        QueueId = "00000000-0000-0000-0000-000000000001",
        OriginalIREM = iremString,
        ModifiedIREM = iremString,
        Type = Purpose.Lab.ToString(),
        PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
        Comments = "Lab Order"
      };
      return row;
    }

    private IMessageRow GetLabMessageRowWithMultipleLabOrders()
    {
      // A document with several lab orders, the case where MatchProvider is expected to change
      // only the encounter provider.
      var iremDocument = IRemXDocumentHelper.CreateIRemWithMultipleLabs();
      var iremString = iremDocument.ToString();
      var row = new MessageRowTestHelper()
      {
        QueueId = "00000000-0000-0000-0000-000000000001",
        OriginalIREM = iremString,
        ModifiedIREM = iremString,
        Type = Purpose.Lab.ToString(),
        PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
        Comments = "Lab Order"
      };
      return row;
    }

    private IMessageRow GetHieMessageRow()
    {
      // A document carrying an HIE provider, paired with the PriorXDR type.
      var iremDocument = IRemXDocumentHelper.CreateIRemWithHieProvider();
      var iremString = iremDocument.ToString();
      var row = new MessageRowTestHelper()
      {
        QueueId = "00000000-0000-0000-0000-000000000001",
        OriginalIREM = iremString,
        ModifiedIREM = iremString,
        Type = Purpose.PriorXDR.ToString(),
        PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
        Comments = "XDR Provider"
      };

      return row;
    }

    private void AddQueueEntryToDB(string queueId, IMessageRow row)
    {
      // Returns the row for this queue id on every lookup, since the code under test may read it
      // more than once.
      repository.Expect(r => r.GetQueueInterfaceRow(queueId)).Return(row).Repeat.Any();
    }

    private void SetUpProviderInputToReturnCancel()
    {
      // Any number of input requests returns Cancel with no provider attached.
      providerInput.Expect(i => i.GetProviderInput()).Return(new ProviderInputResult()
      {
        Type = MatchInputType.Cancel
      }).Repeat.Any();
    }

    private void SetUpProviderInputToReturnMatch(Provider provider)
    {
      // Any number of input requests returns a Provider choice carrying the given provider.
      providerInput.Expect(i => i.GetProviderInput()).Return(new ProviderInputResult()
      {
        Type = MatchInputType.Provider,
        Input = provider,
      }).Repeat.Any();
    }

    /// <summary>
    /// Computes the expected result with the real editor, so these tests depend on IRemEditorBL's
    /// output being deterministic for the same input.
    /// </summary>
    private string GetChangedIRem(string originalIRem, Provider provider)
    {
      var editor = new IRemEditorBL(originalIRem, logger);
      editor.ChangeProvider(provider);
      return editor.IRem;
    }

    private string GetChangedLabIRem(string irem, Provider provider, int labIndex)
    {
      // ChangeLabProvider takes the lab to edit from the provider's LabIndex, so it is set before
      // the edit; index 0 is the first lab order.
      provider.LabIndex = labIndex;

      var editor = new IRemEditorBL(irem, logger);
      editor.ChangeLabProvider(provider);
      return editor.IRem;
    }

    /// <summary>
    /// Fixed provider values; the expected and actual edits use the same data, so any values would
    /// give a matching comparison.
    /// </summary>
    private Provider GetProvider()
    {
      return new Provider()
      {
        ProviderId = "2566448",
        FirstName = "Bill", 
        MiddleName = "S.", 
        LastName = "Preston"
      };
    }

    #endregion
  }
}
