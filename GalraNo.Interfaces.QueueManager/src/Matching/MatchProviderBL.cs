/*
 * Assigns a provider chosen through IProviderInput to queued messages, through the Match flow of
 * the base class. MatchProvider and MatchLabProvider set matchType (and LabIndex for the lab case)
 * before calling Match. That flow calls SetInputAndReturnResult, which stores the selected
 * provider, and ChangeIREM for each message. ChangeIREM builds a fresh editor for each message and
 * then picks one edit: the lab provider at a given index, the lab provider at index 0 for a lab
 * message with exactly one order, or otherwise the encounter provider. matchType, LabIndex and
 * SelectedProvider are state kept on the instance, so each entry point sets what it needs before
 * matching.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.QueueManager.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class MatchProviderBL : BaseMatchBL, IMatchProviderBL
    {
        public MatchProviderBL(ICoreLogger logger, IIntrfQueueRepository repository, IMessageUpdater updater,  IProviderInput providerInput, IAuditor auditor, IUser user)
            : base(logger, repository, updater, auditor, user)
        {
            if (providerInput == null)
            {
                throw new ArgumentNullException("ProviderInput");
            }
            ProviderInput = providerInput;
            // The default only; MatchProvider sets it again because an earlier MatchLabProvider
            // call on the same instance may have changed it.
            matchType = MatchType.ProviderMatch;
        }

        private Provider SelectedProvider
        { get; set; }

        private int LabIndex
        { get; set; }

        public IProviderInput ProviderInput
        {
            get;
            set;
        }

        public MatchChangeResult MatchProvider(List<string> queueIds)
        {
            Logger.Trace("MatchProviderBL.MatchProvider called");
            // Resets the type in case a previous MatchLabProvider call on this instance left it as
            // LabProviderMatch.
            matchType = MatchType.ProviderMatch;
            return Match(queueIds);
        }

        public MatchChangeResult MatchLabProvider(List<string> queueIds, int labIndex)
        {
            Logger.Trace("MatchProviderBL.MatchLabProvider called");
            matchType = MatchType.LabProviderMatch;
            // LabIndex keeps this value after the call; it is read only while matchType is
            // LabProviderMatch.
            LabIndex = labIndex;
            return Match(queueIds);
        }

        protected override BaseMatchInputResult SetInputAndReturnResult()
        {
            ProviderInputResult result = ProviderInput.GetProviderInput();
            // The provider is stored even when the input was not matched; the base flow decides
            // whether to go on from the result.
            SelectedProvider = result.Input;
            return result;
        }

        protected override void ChangeIREM(IMessage message)
        {
            SetIRemEditor(message);
            EditIRem(message);

            message.ModifiedIREM = IRemEditor.IRem;
        }

        private void SetIRemEditor(IMessage message)
        {
            IRemEditor = new IRemEditorBL(message.ModifiedIREM, Logger);
        }

        /// <summary>
        /// The order of the checks decides the edit. An explicit lab-provider match always wins.
        /// Otherwise, a lab message with exactly one order gets the lab provider at index 0, and
        /// every other message, including a lab message with two orders, gets the encounter
        /// provider.
        /// </summary>
        private void EditIRem(IMessage message)
        {
            if (matchType == MatchType.LabProviderMatch)
            {
                ChangeIREMForLabProvider(LabIndex);
            }
            else if (MessageIsLabMessageWithOnlyOneTest(message))
            {
                ChangeIREMForLabMessageWithOneTest();
            }
            else
            {
                ChangeIREMEncounterProvider();
            }
        }

        private void ChangeIREMForLabProvider(int labIndex)
        {
            // This changes the shared SelectedProvider object, so every message in the batch uses
            // the same provider instance, with LabIndex set just before each edit.
            SelectedProvider.LabIndex = labIndex;
            IRemEditor.ChangeLabProvider(SelectedProvider);
        }

        private static bool MessageIsLabMessageWithOnlyOneTest(IMessage message)
        {
            return MessageTypeHelper.IsLabType(message.Type) && LabMessageHasOneTest(message);
        }

        private static bool LabMessageHasOneTest(IMessage message)
        {
            IRemReader reader = new IRemReader(message.ModifiedIREM);
            // Counts the lab orders in the modified IREM as it stood before this message's edit.
            return reader.LabOrders.Count == 1;
        }

        private void ChangeIREMForLabMessageWithOneTest()
        {
            ChangeIREMForLabProvider(0);
        }

        private void ChangeIREMEncounterProvider()
        {
            IRemEditor.ChangeProvider(SelectedProvider);
        }
    }
}
