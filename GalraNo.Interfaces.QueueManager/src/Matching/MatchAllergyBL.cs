/*
 * Applies a user-chosen allergy to one entry of a queue message's modified IREM. MatchAllergy
 * stores the target index and passes a single queue id to the inherited Match. The two overrides
 * share state through fields: SetInputAndReturnResult stores the chosen allergy, and ChangeIREM
 * writes it at the stored index. The input must therefore be fetched before the IREM is changed.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.QueueManager.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class MatchAllergyBL : BaseMatchBL, IMatchAllergyBL
    {
        /// <summary>
        /// Both fields are set for each request and read by ChangeIREM. The index comes from
        /// MatchAllergy; the allergy comes from the input result.
        /// </summary>
        private int allergyIndexToChange;
        private Allergy matchedAllergy;

        public MatchAllergyBL(ICoreLogger logger
                              , IIntrfQueueRepository repository
                              , IMessageUpdater updater
                              , IAllergyInput allergyInput
                              , IAuditor auditor
                              , IUser user)
            : base(logger, repository, updater, auditor, user)
        {
            // The allergy input source is required in addition to the base class dependencies.
            if (allergyInput == null)
            {
                throw new ArgumentNullException("AllergyInput");
            }

            AllergyInput = allergyInput;

            matchType = MatchType.AllergyMatch;
        }

        public IAllergyInput AllergyInput { get; set; }

        public MatchChangeResult MatchAllergy(string queueId, int indexToChange)
        {
            Logger.Trace("MatchAllergyBL.MatchAllergy called");

            // Stored before Match runs because ChangeIREM reads this field rather than taking a
            // parameter.
            allergyIndexToChange = indexToChange;

            // A single queue id is wrapped in a one-element list.
            return Match(new System.Collections.Generic.List<string>() { queueId });
        }

        protected override BaseMatchInputResult SetInputAndReturnResult()
        {
            // The input is requested without any context from the message, and the result is
            // returned whatever its Type.
            AllergyInputResult result = AllergyInput.GetAllergyInput();
            
            matchedAllergy = result.Input;
            
            return result;
        }

        protected override void ChangeIREM(IMessage message)
        {
            IRemEditor = new IRemEditorBL(message.ModifiedIREM, Logger);

            // The editor takes the index as text, so index 2 is passed as "2".
            IRemEditor.ChangeAllergy(allergyIndexToChange.ToString(), matchedAllergy);

            // Only the in-memory message changes here; nothing is written to the repository by
            // this method.
            message.ModifiedIREM = IRemEditor.IRem;
        }
    }
}
