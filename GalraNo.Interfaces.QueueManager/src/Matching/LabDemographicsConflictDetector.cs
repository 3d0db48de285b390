/*
 * Decides whether a lab message's orders already belong to a person other than the given
 * demographics. Each lab order in the modified IREM is checked against the repository by its first
 * non-empty identifier: order number, then placer number, then filler number. The check returns
 * true at the first conflict found.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.IREM;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class LabDemographicsConflictDetector : ILabDemographicsConflictDetector
    {
        public LabDemographicsConflictDetector(ILabRepository repository)
        {
            if (repository == null)
            {
                throw new System.ArgumentNullException("LabDemographicsRepository");
            }

            Repository = repository;
        }

        private ILabRepository Repository { get; set; }

        /// <summary>
        /// Null demographics or a null list counts as no conflict. Otherwise the first message that
        /// conflicts ends the scan with true.
        /// </summary>
        public bool DetectConflicts(Demographics demographics, List<IMessage> messageList)
        {
            if (demographics == null)
            {
                return false;
            }

            if (messageList == null)
            {
                return false;
            }

            foreach (IMessage message in messageList)
            {
                if (DetectConflict(demographics, message))
                {
                    return true;
                }
            }

            return false;
        }

        public bool DetectConflict(Demographics demographics, IMessage message)
        {
            if (message == null || demographics == null)
            {
                return false;
            }

            // Non-lab messages can never conflict.
            if (!MessageTypeHelper.IsLabType(message.Type))
            {
                return false;
            }

            // Reads the modified IREM, so edits already made by matching are the ones checked.
            IRemReader reader = new IRemReader(message.ModifiedIREM);

            if (reader.LabOrders == null || reader.LabOrders.Count == 0)
            {
                return false;
            }

            foreach (LabOrder labOrder in reader.LabOrders)
            {
                if (DetectConflictsInLabOrder(demographics, labOrder))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Only the first non-empty identifier is consulted. Ids are compared after ToUpper, so
        /// "ab-1" and "AB-1" count as the same person.
        /// </summary>
        private bool DetectConflictsInLabOrder(Demographics demographics, LabOrder labOrder)
        {
            if (labOrder.OrderNumber != string.Empty)
            {
                Demographics repo = Repository.GetPatientDemographicsForOrderNumber(labOrder.OrderNumber);

                // An order number the repository does not know is treated as a conflict.
                if (repo == null)
                {
                    return true;
                }

                return repo.PersonId.ToUpper() != demographics.PersonId.ToUpper();
            }
            else if (labOrder.PlacerOrderNumber != string.Empty)
            {
                // Unlike the filler branch, an empty id is not excused here, so it differs from
                // any non-empty PersonId and counts as a conflict.
                string repoId = Repository.GetPersonIdForLabPlacerNumber(labOrder.PlacerOrderNumber);

                return repoId.ToUpper() != demographics.PersonId.ToUpper();
            }
            else if (labOrder.FillerOrderNumber != string.Empty)
            {
                string repoId = Repository.GetPersonIdForLabFillerNumber(labOrder.FillerOrderNumber);

                // An unknown filler number is treated as no conflict.
                if (repoId == string.Empty)
                {
                    return false;
                }

                return repoId.ToUpper() != demographics.PersonId.ToUpper();
            }
            else
            {
                // An order with none of the three identifiers cannot conflict.
                return false;
            }
        }
    }
}
