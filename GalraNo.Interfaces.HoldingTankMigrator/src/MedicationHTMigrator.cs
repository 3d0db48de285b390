/*
 * Moves one doc_holding_tank row into a medication-purpose iREM document and a queue entry.
 * MigratorRow loads the row by id and fills the common iREM data through the base helpers. It then
 * appends one medication node built from the row's XML text, queues the result, backs up the row
 * and removes it. The iREM member is replaced at the start of every call, so each row starts from
 * a new document.
 */
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.HoldingTankMigrator
{
    /// <summary>
    /// HTMigratorBase supplies the shared steps; only the mapping of the medication XML into the
    /// iREM is done here.
    /// </summary>
    public class MedicationHTMigrator:HTMigratorBase
    {
        public MedicationHTMigrator(DatabaseClient databaseClient)
            : base(databaseClient)
        {

        }
        /// <summary>
        /// The steps run in a fixed order: populate, queue, back up, remove. Because removal comes
        /// last, an exception in any earlier step means the row is not removed.
        /// </summary>
        public override void MigratorRow(System.Guid id)
        {
            iREM = new EZiREM(agentInfo);
            var docHoldingTanks =
                new DocHoldingTankCollection(InstanceMgr.ProcessInstance, id, agentInfo);
            // No match and duplicate matches both throw, so migration goes ahead only when the id
            // names exactly one row.
            if (docHoldingTanks.Count != 1)
                throw new System.Exception("Record doesn't exist in doc_holding_tank.");

            var docHoldingTank = docHoldingTanks[0];

            PopulateiREM(docHoldingTank, iREM, Purpose.HoldingTankMigratorMedication.ToString());
            PopulateiREMForMedication(docHoldingTank, iREM);
            PopulateQueueEntry(docHoldingTank, iREM, agentInfo, StaticAgentNames.HT_MIGRATOR.ToString(),
                               Purpose.HoldingTankMigratorMedication.ToString(), "Medication File Import Agent");
            BackUpDocHoldingTank(docHoldingTank);
            RemoveDocHoldingTank(id);
        }
        private void PopulateiREMForMedication(DocHoldingTank docHoldingTank, EZiREM iREM)
        {
            // QueryCreateNode gives the medications node at this path. One medication child is
            // appended per call, and because the iREM is new for each row, it holds just this
            // row's medication.
            var medicationsNode = iREM.QueryCreateNode(null, "/iREM/encounters/encounter/medications");
            var medicationNode = medicationsNode.AddChild("medication");
            PopulateMedication(medicationNode, docHoldingTank);
        }
        private void PopulateMedication(EZNode medicationNode, DocHoldingTank docHoldingTank)
        {
            // A null or empty document string leaves the medication node without values rather
            // than failing.
            if (!string.IsNullOrEmpty(docHoldingTank.DocumentDataString))
            {
                var newDom = new EZDom();
                newDom.XmlResolver = null;
                newDom.LoadXml(docHoldingTank.DocumentDataString);
                // If there is no Medication element, no fields are copied and the node stays
                // empty.
                var medicationNodeTemp = newDom.GetNode("Medication");
                if (medicationNodeTemp != null)
                {
                    // Each source element is copied to a renamed target only when its value is
                    // non-empty, so missing values leave the target unset. For example, GiveCode
                    // "12345" becomes ndcID "12345". Values are copied as text with no conversion
                    // or checking.
                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("PlacerOrderNumber")))
                        medicationNode.SetNodeValue("placerOrderNum", medicationNodeTemp.GetNodeValue("PlacerOrderNumber"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("GiveCode")))
                        medicationNode.SetNodeValue("ndcID", medicationNodeTemp.GetNodeValue("GiveCode"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("GiveName")))
                        medicationNode.SetNodeValue("drugName", medicationNodeTemp.GetNodeValue("GiveName"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("TimingStartDate")))
                        medicationNode.SetNodeValue("startDate", medicationNodeTemp.GetNodeValue("TimingStartDate"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("TimingEndDate")))
                        medicationNode.SetNodeValue("endDate", medicationNodeTemp.GetNodeValue("TimingEndDate"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("DTOfMostRecentRefill")))
                        medicationNode.SetNodeValue("lastRefillDate", medicationNodeTemp.GetNodeValue("DTOfMostRecentRefill"));

                    // The NumOfRefills value is stored as refillsRemaining exactly as given.
                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("NumOfRefills")))
                        medicationNode.SetNodeValue("refillsRemaining", medicationNodeTemp.GetNodeValue("NumOfRefills"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("Quantity")))
                        medicationNode.SetNodeValue("quantity", medicationNodeTemp.GetNodeValue("Quantity"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("GiveUnit")))
                        medicationNode.SetNodeValue("unitsID", medicationNodeTemp.GetNodeValue("GiveUnit"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("GenericOk")))
                        medicationNode.SetNodeValue("genericInd", medicationNodeTemp.GetNodeValue("GenericOk"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("Samples")))
                        medicationNode.SetNodeValue("sampleInd", medicationNodeTemp.GetNodeValue("Samples"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("PrvAdminInstructionsText")))
                        medicationNode.SetNodeValue("sigText", medicationNodeTemp.GetNodeValue("PrvAdminInstructionsText"));

                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("RxComment")))
                        medicationNode.SetNodeValue("comment", medicationNodeTemp.GetNodeValue("RxComment"));

                    // PrescribedElseWhere is the last of the fourteen mapped elements; any other
                    // child of Medication is ignored.
                    if (!string.IsNullOrEmpty(medicationNodeTemp.GetNodeValue("PrescribedElseWhere")))
                        medicationNode.SetNodeValue("prescribedElse", medicationNodeTemp.GetNodeValue("PrescribedElseWhere"));


                }
            }
        }

    }
}
