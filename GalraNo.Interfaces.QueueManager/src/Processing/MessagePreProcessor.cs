/*
 * Prepares a queued message row before the agent processes it. Three steps run in a fixed order on
 * the row's ModifiedIREM: clearing encounter ids, allergy preprocessing for allergy-type rows, and
 * lab-result preprocessing for lab-type rows. Each step writes its result back into
 * messageRow.ModifiedIREM, and each later step reads from there, so each step sees the edits made
 * by the steps before it.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.Processing
{
    public class MessagePreProcessor : IMessagePreProcessor
    {
        public MessagePreProcessor(INGDatabaseRepository ngRepository, ICoreLogger logger, IAllergyPreProcessor allergyPreProcessor, ILabResultsPreProcessor labResultsPreProcessor)
        {
            if (ngRepository == null)
            {
                throw new ArgumentNullException("NGRepository");
            }
            if (logger == null)
            {
                throw new ArgumentNullException("Logger");
            }
            if (allergyPreProcessor == null)
            {
                throw new ArgumentNullException("AllergyPreProcessor");
            }
            if (labResultsPreProcessor == null)
            {
                throw new ArgumentNullException("LabResultsPreProcessor");
            }
            this.NGRepository = ngRepository;
            this.Logger = logger;
            this.AllergyPreProcessor = allergyPreProcessor;
            this.LabResultsPreProcessor = labResultsPreProcessor;
        }

        private INGDatabaseRepository NGRepository
        {
            get;
            set;
        }

        private ICoreLogger Logger
        {
            get;
            set;
        }

        IAllergyPreProcessor AllergyPreProcessor
        {
            get;
            set;
        }

        ILabResultsPreProcessor LabResultsPreProcessor
        {
            get;
            set;
        }

        public void PreProcessMessage(IMessageRow messageRow)
        {
            // The order matters because each step builds on the ModifiedIREM that the previous
            // step stored on the row.
            CleanEncounterIDs(messageRow);
            PreProcessAllergies(messageRow);
            PreProcessLabResults(messageRow);
        }

        private void CleanEncounterIDs(IMessageRow messageRow)
        {
            // Reader and editor start from the same IREM, so the reader lists the encounters as
            // they were while the editor gathers the changes.
            IRemReader reader = new IRemReader(messageRow.ModifiedIREM);
            IRemEditorBL editor = new IRemEditorBL(messageRow.ModifiedIREM, Logger);
            
            foreach (var encounter in reader.Encounters)
            {
                // Encounters with a null or empty id are skipped, with no database lookup.
                if (!string.IsNullOrEmpty(encounter.Id))
                {
                    // Lab rows have every encounter id blanked without checking the database.
                    // Other rows lose an id only if the NG database has no such encounter. For
                    // example, "E1" is blanked on a lab row even if it exists, and on a non-lab
                    // row it is kept only if EncounterExists("E1") is true.
                    if (MessageTypeHelper.IsLabType(messageRow.Type))
                    {
                        editor.ChangeEncounterID(encounter.Id, string.Empty);
                    }
                    else if (!NGRepository.EncounterExists(encounter.Id))
                    {
                        editor.ChangeEncounterID(encounter.Id, string.Empty);
                    }
                }
            }
            // Assigned even when no id changed.
            messageRow.ModifiedIREM = editor.IRem;
        }

        private void PreProcessAllergies(IMessageRow messageRow)
        {
            if (!MessageTypeHelper.IsAllergyType(messageRow.Type))
            {
                return;
            }

            AllergyPreProcessor.PreProcessMessage(messageRow);
        }

        private void PreProcessLabResults(IMessageRow messageRow)
        {
            if (MessageTypeHelper.IsLabType(messageRow.Type))
            {
                LabResultsPreProcessor.PreProcessMessage(messageRow);
            }
        }
    }
}
