/*
 * Replaces one medication entry in a single queue message's modified IREM with a medication the
 * user picks. MatchMedication stores the index to change and passes one queue id to the inherited
 * Match. SetInputAndReturnResult keeps the picked medication in a field, and ChangeIREM writes it
 * at the stored index, so the input has to be fetched before the IREM changes.
 */
using System;
using System.Collections.Generic;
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
    public class MatchMedicationBL : BaseMatchBL, IMatchMedicationBL
    {
        /// <summary>
        /// Both fields are set for each request and read by ChangeIREM: the medication from the
        /// input result, the index from MatchMedication.
        /// </summary>
        private Medication matchedMedication;
        private int medicationIndexToChange;

        public MatchMedicationBL(ICoreLogger logger
                                 , IIntrfQueueRepository repository
                                 , IMessageUpdater updater
                                 , IMedicationInput medicationInput
                                 , IAuditor auditor
                                 , IUser user)
            : base(logger, repository, updater, auditor, user)
        {
            if (medicationInput == null)
            {
                throw new ArgumentNullException("MedicationInput");
            }

            MedicationInput = medicationInput;

            matchType = MatchType.MedicationMatch;
        }

        public IMedicationInput MedicationInput { get; set; }

        public MatchChangeResult MatchMedication(string queueId, int medicationIndexToChange)
        {
            Logger.Trace("MatchMedicationBL.MatchMedication called");

            // Stored before Match runs because ChangeIREM reads this field rather than taking a
            // parameter.
            this.medicationIndexToChange = medicationIndexToChange;

            // A single queue id is wrapped in a one-element list.
            return Match(new List<string>(){ queueId });
        }

        protected override BaseMatchInputResult SetInputAndReturnResult()
        {
            // The input is requested without any context from the message.
            MedicationInputResult result = MedicationInput.GetMedicationInput();

            matchedMedication = result.Input;
            
            return result;
        }

        protected override void ChangeIREM(IMessage message)
        {
            IRemEditor = new IRemEditorBL(message.ModifiedIREM, Logger);

            // Unlike the allergy matcher, the index is passed as an int rather than as text.
            IRemEditor.ChangeMedication(medicationIndexToChange, matchedMedication);

            // Only the in-memory message changes here; nothing is saved by this method.
            message.ModifiedIREM = IRemEditor.IRem;
        }
    }
}
