/*
 * Moves one lab order out of a holding-tank table and into a queue entry. The entries that match a
 * producer accession and a patient number are loaded and rebuilt as an iREM XML document. That XML
 * is stored as the queue entry's internal message, and the entries are then backed up and deleted
 * from the holding tank. MigrateRow drives this sequence. The header, demographics and encounter
 * location come from the first entry only, while each entry becomes one panel under a single
 * labOrder node. Each lookup or write opens its own DatabaseClient from the shared AgentInfo, and
 * suffix and title texts are mapped to internal Guids through that agent's cross-reference
 * manager.
 */
using System;
using System.Collections;
using System.Collections.Generic;

using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Core.Resource;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Data.DAO.Base;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

namespace GalraNo.Interfaces.HoldingTankMigrator
{
    /// <summary>
    /// The only per-row state is the iREM field, which MigrateRow replaces on each call. The agent
    /// info and cross-reference manager are set once in the constructor and read by every later
    /// step. The builder methods are protected but not virtual.
    /// </summary>
    public class LabResultHTMigrator : IConfiguration
    {
        /// <summary>
        /// Contains all informationg for the iREM
        /// </summary>
        protected EZiREM iREM;
        /// <summary>
        /// The agent identity built in the constructor. Every database client in this class comes
        /// from its CreateDBClient, and the holding-tank collections, the patient row, the
        /// queue-entry collection and each new EZiREM all receive this same instance.
        /// </summary>
        protected AgentInfo agentInfo;
        /// <summary>
        /// The name builders read this field each time they map a suffix or prefix text to an
        /// internal Guid. It is the manager exposed by the agent info, not a separately built one.
        /// </summary>
        protected CrossReferenceManager xref;
        /// <summary>
        /// Only the data source name, user name and password are read from the given client. The
        /// client itself is not stored, and all later database access goes through clients created
        /// from the resulting agent info.
        /// </summary>
        public LabResultHTMigrator(DatabaseClient databaseClient)
        {
            AgentInfo labAgentInfo = null;
            // The agent is described as inbound, with DTL format None and persistent processing,
            // and it logs to the default log target. Both name arguments are the same literal, and
            // this instance is passed in as the third argument.
            labAgentInfo = 
                new AgentInfo(
                    "HoldingTankMigrator",
                    "HoldingTankMigrator",
                    this,
                    databaseClient.DataSourceName,
                    databaseClient.NGUserName,
                    databaseClient.NGPassword,
                    Logger.DefaultLogTarget,
                    AgentBehaviorInfo.DirectionEnum.Inbound,
                    AgentBehaviorInfo.DTLFormatEnum.None,
                    AgentBehaviorInfo.ProcessingTypeEnum.Persistent);
            
            if (null != labAgentInfo)
                this.agentInfo = labAgentInfo;

            // The manager is read from the local agent info and kept in the field for the name
            // builders.
            this.xref = labAgentInfo.CrossReferenceManager;            
        }

        /// <summary>
        /// Migrates one holding-tank order in a fixed order. The iREM must be fully populated
        /// before PopulateQueueEntry copies its XML and reads its location node. The queue entry is
        /// committed before the rows are backed up and deleted, so an exception in any earlier step
        /// leaves the holding-tank rows in place. If the commit succeeds but the backup or delete
        /// throws, the committed queue entry stays while the rows remain.
        /// </summary>
        public void MigrateRow(NGValue prod_accession, string unique_pat_num)
        {
            // A fresh EZiREM replaces the field on every call, so no nodes from a previously
            // migrated row carry over into this document.
            iREM = new EZiREM(this.agentInfo);
            // Loads every holding-tank panel entry for this accession and patient number. Each
            // entry becomes one panel of the same order, and index 0 supplies the order-level and
            // patient-level values used below.
            LabResultsPanelIntermediateCollection labPanelsFromHoldingTankCol = new LabResultsPanelIntermediateCollection(InstanceMgr.ProcessInstance, prod_accession, unique_pat_num, agentInfo);

            // An empty collection means there is nothing to migrate. Throwing here stops the run
            // before any iREM content, queue entry, backup or deletion is produced. This check
            // also guarantees that the later [0] lookups have an element.
            if (labPanelsFromHoldingTankCol.Count == 0)
            {
                throw new Exception("Record doesn't exist in lab holding tank.");
            }

            // The patient row is found through the first entry's UniquePatNum and may be null.
            // Every consumer below checks for null and then skips the patient-derived fields
            // instead of failing.
            LabResultsP patient = this.GetLabResultsPatientForEntry(labPanelsFromHoldingTankCol[0]);
            this.PopulateIREM(labPanelsFromHoldingTankCol, patient, this.iREM);
            // PopulateQueueEntry receives the same iREM that PopulateIREM just filled, because it
            // reads that document's location node and its InnerXml.
            PopulateQueueEntry(labPanelsFromHoldingTankCol[0], patient, iREM, InstanceMgr.ProcessInstance, agentInfo);
            // The backup runs before the removal, so the rows are copied out before DeleteAll
            // removes them. The two steps use separate database clients.
            this.BackUpHoldingTankEntries(labPanelsFromHoldingTankCol);
            this.RemoveHoldingTankEntries(labPanelsFromHoldingTankCol);
        }

#region HandleHoldingTank

        /// <summary>
        /// Passes the whole collection to its BackUp method on a client that is disposed as soon as
        /// the call returns.
        /// </summary>
        protected void BackUpHoldingTankEntries(LabResultsPanelIntermediateCollection labHoldingTankCollection)
        {
            using (DatabaseClient dbClient = this.agentInfo.CreateDBClient())
                labHoldingTankCollection.BackUp(dbClient);
        }

        /// <summary>
        /// Deletes the collection's entries through DeleteAll on its own short-lived client.
        /// MigrateRow calls this only after BackUpHoldingTankEntries has returned normally.
        /// </summary>
        protected void RemoveHoldingTankEntries(LabResultsPanelIntermediateCollection labHoldingTankCollection)
        {
            using (DatabaseClient dbClient = this.agentInfo.CreateDBClient())
                labHoldingTankCollection.DeleteAll(dbClient);
        }

#endregion

#region GetLabResultsPatientForEntry

        /// <summary>
        /// Returns the lab_results_p row for the entry's patient number, wrapped as LabResultsP. It
        /// returns null when the entry or its UniquePatNum is null, or when no row matches. When
        /// several rows share the number, only the first row returned is used.
        /// </summary>
        private LabResultsP GetLabResultsPatientForEntry(LabResultsPanelIntermediate labHTEntry)
        {
            if (labHTEntry == null || labHTEntry.UniquePatNum == null)
                return null;

            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // The patient number is bound as the @uniquePatNum parameter instead of being
                // placed in the SQL text.
                SmartParam param = new SmartParam("@uniquePatNum", labHTEntry.UniquePatNum);
                string stmt = "select * from lab_results_p where unique_pat_num = @uniquePatNum";
                SmartDataTable sdt = new SmartDataTable(stmt, dbClient, param);

                // A zero-row result falls through to the null return after the client is disposed.
                if (sdt.Count > 0)
                    return new LabResultsP(this.agentInfo, sdt[0]);
            }

            return null;
        }

#endregion

#region GetExternalSystemNameForPatient

        /// <summary>
        /// Resolves the external system name from the patient's ExternalSystemId. It returns null
        /// for a null patient or when no external_system row matches, and it reads only the first
        /// column of the first row. PopulateiREMHeader calls it only when the id is non-zero.
        /// </summary>
        private String GetExternalSystemNameForPatient(LabResultsP patient)
        {
            if (patient == null)
                return null;

            // Select on external_system table to get name of external system using id from patient table
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                SmartParam param = new SmartParam("@externalId", patient.ExternalSystemId);
                string stmt = "select external_system_name from external_system where external_system_id = @externalId";
                SmartDataTable sdt = new SmartDataTable(stmt, dbClient, param);

                if (sdt.Count > 0)
                    return sdt[0][0].GetString();
            }

            return null;
        }

#endregion

#region PopulateIREM

        /// <summary>
        /// Populates iREM object
        /// </summary>
        /// <param name="iREM">represents an iREM, we're going to fill it in here</param>
        protected void PopulateIREM(LabResultsPanelIntermediateCollection labsCollection, LabResultsP patient, EZiREM iREM)
        {   
            // The header, demographics and encounter location are built from the first entry only,
            // so the collection must hold at least one entry. MigrateRow guarantees this by
            // throwing on an empty collection. The iREM parameter is the object written here, and
            // MigrateRow passes its field, so both refer to the same document.
            PopulateiREMHeader(labsCollection[0], patient, iREM);
            PopulateiREMDemographics(labsCollection[0], patient, iREM);
            // This step must run before PopulateQueueEntry, which reads the location node written
            // here to decide the queue entry's LocationID.
            PopulateIREMLocationID(labsCollection[0], iREM);
            // Unlike the three calls above, the lab order is built from the whole collection, with
            // one panel per entry.
            PopulateiREMLabOrder(labsCollection, iREM);
        }

#endregion

#region Queue Entry

        /// <summary>
        /// Builds and commits one queue entry for the migrated order. Identity fields come from the
        /// first holding-tank entry, and the name, birth date and alternate id come from the
        /// patient row when one exists. The fully populated iREM XML is stored as InternalMsg, so
        /// this method gives a complete message only when PopulateIREM has already run on the same
        /// iREM.
        /// </summary>
        protected void PopulateQueueEntry(LabResultsPanelIntermediate labHTEntry, LabResultsP patient, EZiREM iREM, InstanceMgr appInstance, AgentInfo agentInfo)
        {
            // A new collection is created for each call, and exactly one entry is added to it
            // through AddToCollection before Commit.
            GalraNo.Interfaces.DataModel.QueueEntryCollection queueEntryColl = new GalraNo.Interfaces.DataModel.QueueEntryCollection(agentInfo);
            GalraNo.Interfaces.DataModel.QueueEntry collectionInfo = null;
            collectionInfo = queueEntryColl.New();

            // Null or empty ids are skipped, so the entry keeps whatever value New() gave it
            // instead of being overwritten with an empty string.
            if (!string.IsNullOrEmpty(labHTEntry.EnterpriseId))
                collectionInfo.EnterpriseID = labHTEntry.EnterpriseId;

            if (!string.IsNullOrEmpty(labHTEntry.PracticeId))
                collectionInfo.PracticeID = labHTEntry.PracticeId;

            // PersonId is tested only against null, not for emptiness.
            if (labHTEntry.PersonId != null)
                collectionInfo.PersonID = labHTEntry.PersonId;

            // Each patient field is copied only when non-empty. AlternatePatientId is stored in
            // SSN_ID, and a null patient leaves all four fields at their New() values.
            if (patient != null)
            {
                if (!string.IsNullOrEmpty(patient.FirstName))
                    collectionInfo.FirstName = patient.FirstName;

                if (!string.IsNullOrEmpty(patient.LastName))
                    collectionInfo.LastName = patient.LastName;

                if (!string.IsNullOrEmpty(patient.Birthday))
                    collectionInfo.DateOfBirth = patient.Birthday;

                if (!string.IsNullOrEmpty(patient.AlternatePatientId))
                    collectionInfo.SSN_ID = patient.AlternatePatientId;
            }
            
            // These literals mark the entry as lab results in the HOLDINGTANK state under the
            // LabFile agent name and the lab file import agent type. The comment text records that
            // it came from this migration, and CreatedBy and ModifiedBy are both 0.
            collectionInfo.AgentName = GalraNo.Interfaces.Common.StaticAgentNames.LabFile.ToString();
            collectionInfo.AgentType = "Lab File Import Agent";
            collectionInfo.State = "HOLDINGTANK";
            collectionInfo.Type = "LabResults";
            collectionInfo.Comments = "Migrated from Legacy Holding Tank";
            collectionInfo.CreatedBy = 0;
            collectionInfo.ModifiedBy = 0;
            // Both timestamps come from a single DateTime.Now read, so they are identical and in
            // local time.
            collectionInfo.ModifyTimeStamp = collectionInfo.CreateTimeStamp = DateTime.Now;
            // The encounter date is the first entry's collection date and time, not a date taken
            // from the patient row or the queue.
            collectionInfo.EncounterDate = labHTEntry.CollDateTime;

            // OrdPhysCode is parsed as a Guid. A non-empty code that is not in a Guid format makes
            // the Guid constructor throw FormatException, which aborts the migration before the
            // commit, so the holding-tank rows remain.
            if (!string.IsNullOrEmpty(labHTEntry.OrdPhysCode))
                collectionInfo.ProviderID = new Guid(labHTEntry.OrdPhysCode);

            // Reads back the encounter location that PopulateIREMLocationID wrote through the same
            // path. LocationID is set only when the node gives a non-empty string whose Guid form
            // differs from Guid.Empty.ToString(). If no location was written, the queue entry
            // keeps its New() location.
            NGValue iremLocation = iREM.GetNGValue("//iREM/encounters/encounter/location/id");
            if (!string.IsNullOrEmpty(iremLocation.GetString())
                 && iremLocation.GetGuid() != Guid.Empty.ToString())
            {
                collectionInfo.LocationID = new Guid(iremLocation.GetGuid());
            }

            // FillerOrderNumber takes ReqAccession, the same value written as fillerOrderNum under
            // the iREM labOrder node.
            if (!string.IsNullOrEmpty(labHTEntry.ReqAccession))
                collectionInfo.FillerOrderNumber = labHTEntry.ReqAccession;
            
            // InternalMsg is taken from InnerXml before Validate is called, so later changes to
            // the iREM would not reach the stored message.
            collectionInfo.InternalMsg = iREM.InnerXml;
            
            queueEntryColl.AddToCollection(collectionInfo);
            // Validate runs after the entry is added but before Commit. An exception from Validate
            // therefore leaves nothing committed and lets the holding-tank rows survive.
            iREM.Validate();
            // Commit runs on its own client. MigrateRow reaches the backup and delete steps only
            // when this call returns without throwing.
            using ( DatabaseClient dbClient = agentInfo.CreateDBClient() )            
                queueEntryColl.Commit(dbClient);
        }

#endregion
        
#region Populate iREM

        /// <summary>
        /// This method populates the iREM Header
        /// </summary>
        /// <param name="iREM">represents an iREM</param>
        protected void PopulateiREMHeader(LabResultsPanelIntermediate labHoldingTankEntry, LabResultsP patient, EZiREM iREM)
        {
            // The enterprise and practice ids come from the first entry and are written only when
            // non-empty, so a missing id leaves its header node unset.
            if (!string.IsNullOrEmpty(labHoldingTankEntry.EnterpriseId))
                iREM.SetNodeValue("/iREM/header/enterprise/id", labHoldingTankEntry.EnterpriseId);
            
            if (!string.IsNullOrEmpty(labHoldingTankEntry.PracticeId))
                iREM.SetNodeValue("/iREM/header/practice/id", labHoldingTankEntry.PracticeId);

            // The purpose is written unconditionally as LabResults, the same literal used for the
            // queue entry's Type.
            iREM.SetNodeValue("/iREM/header/purpose", "LabResults");

            // The external system id and name are written only when a patient row exists and its
            // ExternalSystemId is non-zero, so zero counts as no external system. The name node is
            // added only when the external_system lookup returns a non-empty string.
            if (patient != null && patient.ExternalSystemId != 0)
            {
                iREM.SetNodeValue("/iREM/header/externalSystem/id", patient.ExternalSystemId.ToString());

                string extSysName = this.GetExternalSystemNameForPatient(patient);
                if (!string.IsNullOrEmpty(extSysName))
                    iREM.SetNodeValue("/iREM/header/externalSystem/name", extSysName);
            }
        }

        /// <summary>
        /// This method populates the Demographice portion of the iREM
        /// </summary>
        /// <param name="iREM">represents an iREM</param>
        protected void PopulateiREMDemographics(LabResultsPanelIntermediate labHoldingTankEntry, LabResultsP patient, EZiREM iREM)
        {
            // The person id node is written from PersonId's ToString only when the entry and its
            // PersonId are both non-null.
            if (labHoldingTankEntry != null && labHoldingTankEntry.PersonId != null)
            {
                iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", labHoldingTankEntry.PersonId.ToString());
            }

            if (patient != null)
            {
                // The last and first names are passed through whenever the patient row exists,
                // with no emptiness check. The birth date node, by contrast, is written only for a
                // non-empty Birthday.
                iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", patient.LastName);
                iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", patient.FirstName);
                if (!string.IsNullOrEmpty(patient.Birthday))
                    iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", patient.Birthday);
            }
        }

        /// <summary>
        /// Writes the encounter location only for a non-empty Guid. This path string is the same
        /// one PopulateQueueEntry reads, so skipping the write here is what leaves the queue
        /// entry's LocationID unset.
        /// </summary>
        protected void PopulateIREMLocationID(LabResultsPanelIntermediate labHoldingTankEntry, EZiREM iREM)
        {
            Guid locId = GetLocationID(labHoldingTankEntry);
            if (locId != Guid.Empty)
                iREM.SetNodeValue("//iREM/encounters/encounter/location/id", locId.ToString());
        }

        /// <summary>
        /// Reads location_id from the first lab_results_p row for the panel's patient number. It
        /// returns Guid.Empty when the panel or its UniquePatNum is null or when no row exists.
        /// This is a separate query from GetLabResultsPatientForEntry, although both select by the
        /// same number. The value passes through GetGuid and the Guid string constructor, which
        /// throws when the string is not in a Guid format.
        /// </summary>
        private Guid GetLocationID(LabResultsPanelIntermediate labPanel)
        {
            if (labPanel == null || labPanel.UniquePatNum == null)
                return Guid.Empty;

            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                SmartParam param = new SmartParam("@uniquePatNum", labPanel.UniquePatNum);
                string stmt = "select location_id from lab_results_p where unique_pat_num = @uniquePatNum";
                SmartDataTable sdt = new SmartDataTable(stmt, dbClient, param);

                if (sdt.Count > 0)
                    return new Guid(sdt[0][0].GetGuid());
            }

            return Guid.Empty;
        }

#endregion

#region Populate iREM Lab Order

        /// <summary>
        /// Builds the single labOrder node. Order-level fields come from the first entry, one panel
        /// is added per entry, and createTimestamp and location are appended last, so in document
        /// order they follow the panels.
        /// </summary>
        protected void PopulateiREMLabOrder(LabResultsPanelIntermediateCollection labHoldingTankCollection, EZiREM iREM)
        {
            EZNode labOrderNode = iREM.CreateNode(@"/iREM/encounters/encounter/labs/labOrder");

            // With an empty collection only the bare labOrder node would exist. MigrateRow never
            // reaches this point with zero entries.
            if ( labHoldingTankCollection.Count > 0 )
            {
                // ReqAccession becomes fillerOrderNum and ProdAccession becomes placerOrderNum,
                // and each is written only when non-empty.
                if ( !string.IsNullOrEmpty(labHoldingTankCollection[0].ReqAccession))
                    labOrderNode.AddChild("fillerOrderNum", labHoldingTankCollection[0].ReqAccession);

                if ( !string.IsNullOrEmpty(labHoldingTankCollection[0].ProdAccession))
                    labOrderNode.AddChild("placerOrderNum", labHoldingTankCollection[0].ProdAccession);

                if ( !string.IsNullOrEmpty(labHoldingTankCollection[0].ResultStatus))
                    labOrderNode.AddChild("status", labHoldingTankCollection[0].ResultStatus);

                // The order-level ordering provider comes from the first entry only, although each
                // panel also writes its own orderingProviderName from its own entry.
                AddOrderPhysNodeToIREM(labHoldingTankCollection[0], labOrderNode);

                EZNode panelsNode = labOrderNode.AddChild("panels");

                // For each entry, two more collections are loaded, both keyed by its UniqueObrNum:
                // the second-level panel rows and the individual results. For example, a
                // three-panel order causes six extra collection loads in this loop.
                foreach ( LabResultsPanelIntermediate labHoldingTankEntry in labHoldingTankCollection )
                {
                    LabResultsPanelIntermediate2 labPanel2 = null;
                    long intermediateUniqueObrNum = labHoldingTankEntry.UniqueObrNum;
                    LabResultsPanelIntermediate2Collection labHoldingTankCollection2
                        = new LabResultsPanelIntermediate2Collection(
                            InstanceMgr.ProcessInstance, labHoldingTankEntry.UniqueObrNum, this.agentInfo);

                    // Only the first second-level row is used. When none exists, labPanel2 stays
                    // null and AddLabPanelToIREM omits every node that depends on it.
                    if (labHoldingTankCollection2.Count > 0)
                        labPanel2 = labHoldingTankCollection2[0];

                    // The results are stored on the entry itself because AddLabResultsNodeToIREM
                    // reads them from this property instead of taking them as an argument. This
                    // assignment must therefore come before the AddLabPanelToIREM call.
                    labHoldingTankEntry.LabResultsIndividualResultCollection = 
                        new LabResultsIndividualResultCollection(this.agentInfo, labHoldingTankEntry.UniqueObrNum);

                    AddLabPanelToIREM(
                        labHoldingTankEntry,
                        labPanel2,
                        panelsNode);
                }

                // createTimestamp is always written, from the ToString form of the first entry's
                // CreateTimeStamp.
                labOrderNode.AddChild("createTimestamp", labHoldingTankCollection[0].CreateTimeStamp.ToString());

                // This order location comes from the holding-tank entry's own LocationId. It is
                // independent of the encounter location read from lab_results_p and is written
                // only when it is not Guid.Empty.
                if (labHoldingTankCollection[0].LocationId != Guid.Empty)
                    labOrderNode.AddChild("location").AddChild("id",
                        labHoldingTankCollection[0].LocationId.ToString());
            }
        }

        /// <summary>
        /// Writes the first entry's ordering physician as an orderingProvider node, with id and
        /// degree directly under it followed by a name node. The node comes from CreateNode, while
        /// the other children use AddChild. The degree is written both here and inside the name
        /// node.
        /// </summary>
        protected void AddOrderPhysNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode orderingProviderNode = panelNode.CreateNode("orderingProvider");

            if (!string.IsNullOrEmpty(labPanel.OrdPhysCode))
                orderingProviderNode.AddChild("id", labPanel.OrdPhysCode);

            if (!string.IsNullOrEmpty(labPanel.OrdPhysDegree))
                orderingProviderNode.AddChild("degree", labPanel.OrdPhysDegree);

            AddOrderPhysNameNodeToIREM(labPanel, orderingProviderNode);
        }

        /// <summary>
        /// The name children are added in this order: lastName, firstName, middleName, suffix,
        /// prefix, degree. Suffix and prefix each become a node holding the mapped internal Guid as
        /// id and the raw text as description.
        /// </summary>
        protected void AddOrderPhysNameNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode orderPhysNode)
        {
            EZNode nameNode = orderPhysNode.AddChild("name");

            if (!string.IsNullOrEmpty(labPanel.OrdPhysLast))
                nameNode.AddChild("lastName", labPanel.OrdPhysLast);

            if (!string.IsNullOrEmpty(labPanel.OrdPhysFirst))
                nameNode.AddChild("firstName", labPanel.OrdPhysFirst);

            if (!string.IsNullOrEmpty(labPanel.OrdPhysMiddle))
                nameNode.AddChild("middleName", labPanel.OrdPhysMiddle);

            if (!string.IsNullOrEmpty(labPanel.OrdPhysSuffix))
            {
                // The id is whatever Guid GetSysGuidSafe yields for the NameSuffix lookup, and the
                // source suffix text is kept beside it as the description.
                Guid suffix = xref.FindInternalID(labPanel.OrdPhysSuffix,
                    CrossReferenceManager.CrossReferenceType.NameSuffix).GetSysGuidSafe();
                    
        
                EZNode suffixNode = nameNode.AddChild("suffix");
                suffixNode.AddChild("id", suffix.ToString());
                suffixNode.AddChild("description", labPanel.OrdPhysSuffix);
            }

            if (!string.IsNullOrEmpty(labPanel.OrdPhysPrefix))
            {
                // The prefix is mapped through the NameTitle cross reference and written as a
                // prefix element. AddOrderingProviderNameNodeToIREM writes the same OrdPhysPrefix
                // as a raw title without a lookup.
                Guid title = xref.FindInternalID(labPanel.OrdPhysPrefix,
                    CrossReferenceManager.CrossReferenceType.NameTitle).GetSysGuidSafe();

                EZNode titleNode = nameNode.AddChild("prefix");
                titleNode.AddChild("id", title.ToString());
                titleNode.AddChild("description", labPanel.OrdPhysPrefix);
            }
                
            if (!string.IsNullOrEmpty(labPanel.OrdPhysDegree))
                nameNode.AddChild("degree", labPanel.OrdPhysDegree);
        }

        #region AddLabPanel

        /// <summary>
        /// This method adds a panel node to the given panels node
        /// </summary>
        protected void AddLabPanelToIREM(LabResultsPanelIntermediate labPanel, LabResultsPanelIntermediate2 labPanel2, EZNode panelsNode)
        {
            // The labResults node is added first, so all result nodes precede the panel fields in
            // document order. The fields that follow are mostly optional strings skipped when null
            // or empty.
            EZNode labPanelNode = panelsNode.AddChild("panel");
            AddLabResultsNodeToIREM(labPanel, labPanelNode);

            // SegId and SequenceNo feed sourceSegment and panelSeqNum here, and the same two
            // values are repeated in each of the four comment nodes added at the end.
            if (!string.IsNullOrEmpty(labPanel.SegId))
                labPanelNode.AddChild("sourceSegment", labPanel.SegId);

            if (!string.IsNullOrEmpty(labPanel.SequenceNo))
                labPanelNode.AddChild("panelSeqNum", labPanel.SequenceNo);

            // uniquePanelId is always written. UniqueObrNum is the same key used to load this
            // panel's results and its second-level row.
            labPanelNode.AddChild("uniquePanelId", labPanel.UniqueObrNum.ToString());

            // The raw ObsBattId is kept here as unparsedPanelId, and AddPanelIDNodeToIREM writes
            // its parsed parts just below.
            if (!string.IsNullOrEmpty(labPanel.ObsBattId))
                labPanelNode.AddChild("unparsedPanelId", labPanel.ObsBattId);

            AddPanelIDNodeToIREM(labPanel, labPanelNode);

            if (!string.IsNullOrEmpty(labPanel.Priority))
                labPanelNode.AddChild("priorityPanelLevel", labPanel.Priority);

            // The requested, collection, specimen-receipt and results-reported dates are always
            // written through ToString, with no emptiness check, unlike the optional string
            // fields.
            labPanelNode.AddChild("requestedDateTime", labPanel.ReqDateTime.ToString());
            labPanelNode.AddChild("collectionDateTime", labPanel.CollDateTime.ToString());

            AddCollectorNodeToIREM(labPanel, labPanelNode);

            if (!string.IsNullOrEmpty(labPanel.ActionCode))
                labPanelNode.AddChild("specimenActionCode", labPanel.ActionCode);

            // CollVolume and CollVolumeUnits are written as separate quantity and units nodes,
            // each only when non-empty.
            if (!string.IsNullOrEmpty(labPanel.CollVolume))
                labPanelNode.AddChild("specimenVolumeQunatity", labPanel.CollVolume);

            if (!string.IsNullOrEmpty(labPanel.CollVolumeUnits))
                labPanelNode.AddChild("specimenVolumeUnits", labPanel.CollVolumeUnits);

            // The specimen source node and its three coded sub-nodes are always created, even when
            // every specimen field is empty.
            AddSpecimenSourceNodeToIREM(labPanel, labPanelNode);

            if (!string.IsNullOrEmpty(labPanel.DangerCode))
                labPanelNode.AddChild("dangerCode", labPanel.DangerCode);

            if (!string.IsNullOrEmpty(labPanel.DangerCodeText))
                labPanelNode.AddChild("dangerCodeText", labPanel.DangerCodeText);

            if (!string.IsNullOrEmpty(labPanel.ClinicalInfo))
                labPanelNode.AddChild("relevantClinicalInfo", labPanel.ClinicalInfo);

            labPanelNode.AddChild("specimenReceiptDate", labPanel.SpecRcvDateTime.ToString());

            // The ordering provider is repeated on each panel as a flat name node, followed by up
            // to two callback phones.
            AddOrderingProviderNameNodeToIREM(labPanel, labPanelNode);
            AddOrderCallbackPhoneNodeToIREM(labPanel, labPanelNode);

            // The requestor fields become placerField1 and placerField2, and the producer fields
            // become fillerField1 and fillerField2.
            if (!string.IsNullOrEmpty(labPanel.RequestorField1))
                labPanelNode.AddChild("placerField1", labPanel.RequestorField1);

            if (!string.IsNullOrEmpty(labPanel.RequestorField2))
                labPanelNode.AddChild("placerField2", labPanel.RequestorField2);

            if (!string.IsNullOrEmpty(labPanel.ProducerField1))
                labPanelNode.AddChild("fillerField1", labPanel.ProducerField1);

            if (!string.IsNullOrEmpty(labPanel.ProducerField2))
                labPanelNode.AddChild("fillerField2", labPanel.ProducerField2);

            labPanelNode.AddChild("resultsReportedDateTime", labPanel.DateTimeReported.ToString());

            // The producer charge amount, units and code become three separate nodes, each written
            // only when non-empty.
            if (!string.IsNullOrEmpty(labPanel.ProducerChargeAmount))
                labPanelNode.AddChild("producerChargeQuantity", labPanel.ProducerChargeAmount);

            if (!string.IsNullOrEmpty(labPanel.ProducerChargeUnits))
                labPanelNode.AddChild("producerChargeDenomination", labPanel.ProducerChargeUnits);

            if (!string.IsNullOrEmpty(labPanel.ProducerChargeCode))
                labPanelNode.AddChild("producerChargeCode", labPanel.ProducerChargeCode);

            AddDiagnosticServiceNodeToIREM(labPanel, labPanelNode);

            // panelLevelStatus uses this entry's ResultStatus. The first entry's value also became
            // the order-level status.
            if (!string.IsNullOrEmpty(labPanel.ResultStatus))
                labPanelNode.AddChild("panelLevelStatus", labPanel.ResultStatus);

            // The parent result id and value link this panel to a result of another panel and are
            // each written only when present.
            if (!string.IsNullOrEmpty(labPanel.ParentResultObervationId))
                labPanelNode.AddChild("parentResultId", labPanel.ParentResultObervationId);

            if (!string.IsNullOrEmpty(labPanel.ParentResultValue))
                labPanelNode.AddChild("parentResultValue", labPanel.ParentResultValue);

            // Every node in this block comes from the second-level row. scheduledDateTime is
            // always written when that row exists and never when it does not.
            if (labPanel2 != null)
            {
                // The quantity-timing group and copy-to-providers node are added before the parent
                // order numbers and transport mode, and each is always created when the row
                // exists.
                AddQuantityTimingGroupNodeToIREM(labPanel2, labPanelNode);
                AddCopyProvidersNodeToIREM(labPanel2, labPanelNode);

                if (!string.IsNullOrEmpty(labPanel2.LinkToParentPlacerOderNum))
                    labPanelNode.AddChild("parentOrderPlacerNum", labPanel2.LinkToParentPlacerOderNum);

                if (!string.IsNullOrEmpty(labPanel2.LinkToParentFillerOrderNum))
                    labPanelNode.AddChild("parentOrderFillerNum", labPanel2.LinkToParentFillerOrderNum);

                if (!string.IsNullOrEmpty(labPanel2.TransportMode))
                    labPanelNode.AddChild("transportationMode", labPanel2.TransportMode);

                AddReasonForStudyNodeToIREM(labPanel2, labPanelNode);
                AddPrincipalResultsInterpreterNodeToIREM(labPanel2, labPanelNode);
                AddAssistantResultsInterpreterNodeToIREM(labPanel2, labPanelNode);
                AddTechnicianNodeToIREM(labPanel2, labPanelNode);
                AddTranscriptionistNodeToIREM(labPanel2, labPanelNode);

                labPanelNode.AddChild("scheduledDateTime", labPanel2.ScheduledDateTime.ToString());
            }

            // The four comment nodes are always added in the order panel, message, patient, order,
            // each even when its comment text is empty.
            AddPanelCommentNodeToIREM(labPanel, labPanelNode);
            AddMessageCommentNodeToIREM(labPanel, labPanelNode);
            AddPatientCommentNodeToIREM(labPanel, labPanelNode);
            AddOrderCommentNodeToIREM(labPanel, labPanelNode);
        }

        /// <summary>
        /// This method adds the labResults node to the given panel node
        /// </summary>
        protected void AddLabResultsNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            // Creates one labResults node per panel and one labResult child per loaded result. It
            // depends on PopulateiREMLabOrder having assigned the result collection first, and a
            // collection with no items leaves an empty labResults node.
            EZNode labResultsNode = panelNode.AddChild("labResults");

            for (Int32 i = 0; i < labPanel.LabResultsIndividualResultCollection.Count; i++)
            {
                LabResultsIndividualResult result = labPanel.LabResultsIndividualResultCollection[i];
                AddLabResultNodeToIREM(result, labResultsNode);
            }
        }


        /// <summary>
        /// This method adds a labResult (single) node to the given node
        /// </summary>
        protected void AddLabResultNodeToIREM(LabResultsIndividualResult result, EZNode labResultsNode)
        {
            // Builds one labResult node. resultSeqNum, referenceRangeEffectiveDate and
            // collectionDateTime are always written, and the resultId, abnormalTestGroup,
            // producerId, responsibleObserver and resultComment sub-nodes are always created. The
            // remaining string fields are skipped when null or empty.
            EZNode resultNode = labResultsNode.AddChild("labResult");

            if (!String.IsNullOrEmpty(result.SegmentId))
                resultNode.AddChild("sourceSegment", result.SegmentId);

            resultNode.AddChild("resultSeqNum", result.ResultSequentialNum.ToString());
            
            if (!String.IsNullOrEmpty(result.ValueType))
                resultNode.AddChild("valueType", result.ValueType);

            if (!String.IsNullOrEmpty(result.ObservationId))
                resultNode.AddChild("unparsedObservationId", result.ObservationId);

            AddResultIdNodeToIREM(result, resultNode);

            if (!string.IsNullOrEmpty(result.ObservationSubId))
                resultNode.AddChild("observationSubId", result.ObservationSubId);

            if (!string.IsNullOrEmpty(result.ObservationValue))
                resultNode.AddChild("resultValue", result.ObservationValue);

            if (!string.IsNullOrEmpty(result.Units))
                resultNode.AddChild("unitsDescription", result.Units);

            if (!string.IsNullOrEmpty(result.ReferenceRange))
                resultNode.AddChild("referenceRange", result.ReferenceRange);

            if (!string.IsNullOrEmpty(result.AbnormalFlags))
                resultNode.AddChild("abnormalFlag", result.AbnormalFlags);

            if (!string.IsNullOrEmpty(result.Probability))
                resultNode.AddChild("probability", result.Probability);

            AddAbnormalTestGroupNodeToIREM(result, resultNode);

            if (!string.IsNullOrEmpty(result.ObservationResultsStatus))
                resultNode.AddChild("resultStatus", result.ObservationResultsStatus);

            // LastChangeDateTime is written as referenceRangeEffectiveDate, and further down
            // ObservationDateTime is written as collectionDateTime.
            resultNode.AddChild("referenceRangeEffectiveDate", result.LastChangeDateTime.ToString());

            if (!string.IsNullOrEmpty(result.UserDefinedAccessChecks))
                resultNode.AddChild("userDefinedAccessChecks", result.UserDefinedAccessChecks);

            resultNode.AddChild("collectionDateTime", result.ObservationDateTime.ToString());

            AddProducerIdNodeToIREM(result, resultNode);
            AddResponsibleObserverNodeToIREM(result, resultNode);
            AddLabResultCommentNodeToIREM(result, resultNode);
        }

        /// <summary>
        /// The resultId node is always created. Code, description and coding system are each added
        /// only when non-empty, so the node can end up with no children.
        /// </summary>
        protected void AddResultIdNodeToIREM(LabResultsIndividualResult result, EZNode resultNode)
        {
            EZNode resultIdNode = resultNode.AddChild("resultId");

            if (!string.IsNullOrEmpty(result.ResultCode))
                resultIdNode.AddChild("code", result.ResultCode);

            if (!string.IsNullOrEmpty(result.ResultDescription))
                resultIdNode.AddChild("description", result.ResultDescription);

            if (!string.IsNullOrEmpty(result.ResultCodingSystem))
                resultIdNode.AddChild("codingSystem", result.ResultCodingSystem);
        }

        /// <summary>
        /// Adds up to five repeated natureOfAbnormalTest children in slot order from 1 to 5,
        /// skipping empty slots. Position therefore does not match the slot number: with only slots
        /// 1 and 4 set, two children are written and the second holds slot 4's value.
        /// </summary>
        protected void AddAbnormalTestGroupNodeToIREM(LabResultsIndividualResult result, EZNode resultNode)
        {
            EZNode abnormalTestGroupNode = resultNode.AddChild("abnormalTestGroup");

            if (!string.IsNullOrEmpty(result.NatureOfAbnormalTest1))
                abnormalTestGroupNode.AddChild("natureOfAbnormalTest", result.NatureOfAbnormalTest1);

            if (!string.IsNullOrEmpty(result.NatureOfAbnormalTest2))
                abnormalTestGroupNode.AddChild("natureOfAbnormalTest", result.NatureOfAbnormalTest2);

            if (!string.IsNullOrEmpty(result.NatureOfAbnormalTest3))
                abnormalTestGroupNode.AddChild("natureOfAbnormalTest", result.NatureOfAbnormalTest3);

            if (!string.IsNullOrEmpty(result.NatureOfAbnormalTest4))
                abnormalTestGroupNode.AddChild("natureOfAbnormalTest", result.NatureOfAbnormalTest4);

            if (!string.IsNullOrEmpty(result.NatureOfAbnormalTest5))
                abnormalTestGroupNode.AddChild("natureOfAbnormalTest", result.NatureOfAbnormalTest5);
        }

        /// <summary>
        /// The first producer code, with its text and type, fills code, description and
        /// codingSystem. The second code fills the alternate set, and each child is optional.
        /// </summary>
        protected void AddProducerIdNodeToIREM(LabResultsIndividualResult result, EZNode resultNode)
        {
            EZNode producerIdNode = resultNode.AddChild("producerId");

            if (!string.IsNullOrEmpty(result.ProducerIdCode1))
                producerIdNode.AddChild("code", result.ProducerIdCode1);

            if (!string.IsNullOrEmpty(result.ProducerIdCode1Text))
                producerIdNode.AddChild("description", result.ProducerIdCode1Text);

            if (!string.IsNullOrEmpty(result.ProducerIdCode1Type))
                producerIdNode.AddChild("codingSystem", result.ProducerIdCode1Type);

            if (!string.IsNullOrEmpty(result.ProducerIdCode2))
                producerIdNode.AddChild("alternateCode", result.ProducerIdCode2);

            if (!string.IsNullOrEmpty(result.ProducerIdCode2Text))
                producerIdNode.AddChild("alternateDescription", result.ProducerIdCode2Text);

            if (!string.IsNullOrEmpty(result.ProducerIdCode2Type))
                producerIdNode.AddChild("alternateCodingSystem", result.ProducerIdCode2Type);
        }

        /// <summary>
        /// ObserverCode becomes the id and ObserverCodeType becomes sourceTable, and the name node
        /// is always added after them.
        /// </summary>
        protected void AddResponsibleObserverNodeToIREM(LabResultsIndividualResult result, EZNode resultNode)
        {
            EZNode responsibleObserverNode = resultNode.AddChild("responsibleObserver");

            if (!string.IsNullOrEmpty(result.ObserverCode))
                responsibleObserverNode.AddChild("id", result.ObserverCode);

            if (!string.IsNullOrEmpty(result.ObserverCodeType))
                responsibleObserverNode.AddChild("sourceTable", result.ObserverCodeType);

            AddResponsibleObserverNameNodeToIREM(result, responsibleObserverNode);
        }

        /// <summary>
        /// The observer's suffix is mapped through the NameSuffix cross reference, while the prefix
        /// is written as a raw title without any lookup, unlike the prefix in the orderingProvider
        /// name node.
        /// </summary>
        protected void AddResponsibleObserverNameNodeToIREM(LabResultsIndividualResult result, EZNode observerNode)
        {
            EZNode nameNode = observerNode.AddChild("name");

            if (!string.IsNullOrEmpty(result.ObserverLastName))
                nameNode.AddChild("lastName", result.ObserverLastName);

            if (!string.IsNullOrEmpty(result.ObserverFirstName))
                nameNode.AddChild("firstName", result.ObserverFirstName);

            if (!string.IsNullOrEmpty(result.ObserverMiddleName))
                nameNode.AddChild("middleName", result.ObserverMiddleName);

            if (!string.IsNullOrEmpty(result.ObserverSuffix))
            {
                Guid suffixCode =
                    xref.FindInternalID(result.ObserverSuffix, CrossReferenceManager.CrossReferenceType.NameSuffix).GetSysGuidSafe();

                EZNode suffixNode = nameNode.AddChild("suffix");
                suffixNode.AddChild("id", suffixCode.ToString());
                suffixNode.AddChild("description", result.ObserverSuffix);
            }

            if (!string.IsNullOrEmpty(result.ObserverPrefix))
                nameNode.AddChild("title", result.ObserverPrefix);

            if (!string.IsNullOrEmpty(result.ObserverDegree))
                nameNode.AddChild("degree", result.ObserverDegree);
        }

        /// <summary>
        /// Adds one resultComment per result, even when ResultComment is empty. The parent segment
        /// is OBX and the source is NTE, with commentSeqNum fixed at 1, so at most one comment per
        /// result is represented. ObrSequentialNum becomes panelSeqNum and ObxSequentialNum becomes
        /// resultSeqNum.
        /// </summary>
        protected void AddLabResultCommentNodeToIREM(LabResultsIndividualResult result, EZNode resultNode)
        {
            EZNode commentNode = resultNode.AddChild("resultComment");

            if (!string.IsNullOrEmpty(result.SegmentId))
                commentNode.AddChild("sourceSegment", result.SegmentId.ToString());

            commentNode.AddChild("parentSourceSegment", "OBX");

            if (!string.IsNullOrEmpty(result.ObrSequentialNum))
                commentNode.AddChild("panelSeqNum", result.ObrSequentialNum);

            commentNode.AddChild("resultSeqNum", result.ObxSequentialNum.ToString());

            commentNode.AddChild("commentSeqNum", "1");
            commentNode.AddChild("commentSource", "NTE");

            if (!String.IsNullOrEmpty(result.ResultComment))
                commentNode.AddChild("commentText", result.ResultComment);
        }

        /// <summary>
        /// Adds the panel-level comment under parent segment OBR. resultSeqNum and commentSeqNum
        /// are both fixed at 1, and the element is created even when PanelComment is empty.
        /// </summary>
        protected void AddPanelCommentNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode commentNode = panelNode.AddChild("panelComment");

            if (!string.IsNullOrEmpty(labPanel.SegId))
                commentNode.AddChild("sourceSegment", labPanel.SegId.ToString());

            commentNode.AddChild("parentSourceSegment", "OBR");

            if (!string.IsNullOrEmpty(labPanel.SequenceNo))
                commentNode.AddChild("panelSeqNum", labPanel.SequenceNo);

            commentNode.AddChild("resultSeqNum", "1");
            commentNode.AddChild("commentSeqNum", "1");
            commentNode.AddChild("commentSource", "NTE");

            if (!String.IsNullOrEmpty(labPanel.PanelComment))
                commentNode.AddChild("commentText", labPanel.PanelComment);
        }

        /// <summary>
        /// Adds the order comment with the same shape as the panel comment, but with parent segment
        /// ORC and text from OrderComment.
        /// </summary>
        protected void AddOrderCommentNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode commentNode = panelNode.AddChild("orderComment");

            if (!string.IsNullOrEmpty(labPanel.SegId))
                commentNode.AddChild("sourceSegment", labPanel.SegId.ToString());

            commentNode.AddChild("parentSourceSegment", "ORC");

            if (!string.IsNullOrEmpty(labPanel.SequenceNo))
                commentNode.AddChild("panelSeqNum", labPanel.SequenceNo);

            commentNode.AddChild("resultSeqNum", "1");
            commentNode.AddChild("commentSeqNum", "1");
            commentNode.AddChild("commentSource", "NTE");

            if (!String.IsNullOrEmpty(labPanel.OrderComment))
                commentNode.AddChild("commentText", labPanel.OrderComment);
        }

        /// <summary>
        /// Adds the patient comment with the same shape, but with parent segment PID and text from
        /// PatientComment. It sits under each panel rather than under demographics.
        /// </summary>
        protected void AddPatientCommentNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode commentNode = panelNode.AddChild("patientComment");

            if (!string.IsNullOrEmpty(labPanel.SegId))
                commentNode.AddChild("sourceSegment", labPanel.SegId.ToString());

            commentNode.AddChild("parentSourceSegment", "PID");

            if (!string.IsNullOrEmpty(labPanel.SequenceNo))
                commentNode.AddChild("panelSeqNum", labPanel.SequenceNo);

            commentNode.AddChild("resultSeqNum", "1");
            commentNode.AddChild("commentSeqNum", "1");
            commentNode.AddChild("commentSource", "NTE");

            if (!String.IsNullOrEmpty(labPanel.PatientComment))
                commentNode.AddChild("commentText", labPanel.PatientComment);
        }

        /// <summary>
        /// Adds the message comment with the same shape, but with parent segment MSH and text from
        /// MessageComment. The four comment builders differ only in element name, parent segment
        /// and text source.
        /// </summary>
        protected void AddMessageCommentNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode commentNode = panelNode.AddChild("messageComment");

            if (!string.IsNullOrEmpty(labPanel.SegId))
                commentNode.AddChild("sourceSegment", labPanel.SegId.ToString());

            commentNode.AddChild("parentSourceSegment", "MSH");

            if (!string.IsNullOrEmpty(labPanel.SequenceNo))
                commentNode.AddChild("panelSeqNum", labPanel.SequenceNo);

            commentNode.AddChild("resultSeqNum", "1");
            commentNode.AddChild("commentSeqNum", "1");
            commentNode.AddChild("commentSource", "NTE");

            if (!String.IsNullOrEmpty(labPanel.MessageComment))
                commentNode.AddChild("commentText", labPanel.MessageComment);
        }

        /// <summary>
        /// The panelId node is always created and is filled only when ObsBattId is not null. The
        /// check is for null only, so an empty string still goes through LabPanelIdParser. All six
        /// children are then written from the parser's properties with no emptiness check.
        /// </summary>
        protected void AddPanelIDNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode panelIdNode = panelNode.AddChild("panelId");

            if ( labPanel.ObsBattId != null )
            {
                string code = labPanel.ObsBattId;
                LabPanelIdParser parsePanelIdHelper = new LabPanelIdParser(code);
               
                panelIdNode.AddChild("code", parsePanelIdHelper.Code);
                panelIdNode.AddChild("description", parsePanelIdHelper.Description);
                panelIdNode.AddChild("codingSystem", parsePanelIdHelper.CodingSystem);
                panelIdNode.AddChild("alternateCode", parsePanelIdHelper.AlternateCode);
                panelIdNode.AddChild("alternateDescription", parsePanelIdHelper.AlternateDescription);
                panelIdNode.AddChild("alternateCodingSystem", parsePanelIdHelper.AlternateCodingSystem);
            }
        }

        /// <summary>
        /// CollectorCode becomes the id and CollectorCodeTyp becomes sourceTable, and the name node
        /// is always added after them.
        /// </summary>
        protected void AddCollectorNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode destinationNode = panelNode.AddChild("collector");

            if (!string.IsNullOrEmpty(labPanel.CollectorCode))
                destinationNode.AddChild("id", labPanel.CollectorCode);

            if (!string.IsNullOrEmpty(labPanel.CollectorCodeTyp))
                destinationNode.AddChild("sourceTable", labPanel.CollectorCodeTyp);

            AddCollectorNameNodeToIREM(labPanel, destinationNode);
        }

        /// <summary>
        /// In the collector name, the prefix is mapped through NameTitle and written before the
        /// suffix. In the orderingProvider name node, the suffix comes before the prefix. Both
        /// mapped nodes keep the raw text as description.
        /// </summary>
        protected void AddCollectorNameNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode collectorNode)
        {
            EZNode nameNode = collectorNode.AddChild("name");

            if (!string.IsNullOrEmpty(labPanel.CollectorLast))
                nameNode.AddChild("lastName", labPanel.CollectorLast);

            if (!string.IsNullOrEmpty(labPanel.CollectorFirst))
                nameNode.AddChild("firstName", labPanel.CollectorFirst);

            if (!string.IsNullOrEmpty(labPanel.CollectorMiddle))
                nameNode.AddChild("middleName", labPanel.CollectorMiddle);

            if (!string.IsNullOrEmpty(labPanel.CollectorPrefix))
            {
                Guid title = xref.FindInternalID(labPanel.CollectorPrefix,
                    CrossReferenceManager.CrossReferenceType.NameTitle).GetSysGuidSafe();

                EZNode titleNode = nameNode.AddChild("prefix");
                titleNode.AddChild("id", title.ToString());
                titleNode.AddChild("description", labPanel.CollectorPrefix);
            }

            if (!string.IsNullOrEmpty(labPanel.CollectorSuffix))
            {
                Guid suffix = xref.FindInternalID(labPanel.CollectorSuffix,
                    CrossReferenceManager.CrossReferenceType.NameSuffix).GetSysGuidSafe();
                
                EZNode suffixNode = nameNode.AddChild("suffix");
                suffixNode.AddChild("id", suffix.ToString());
                suffixNode.AddChild("description", labPanel.CollectorSuffix);
            }

            if (!string.IsNullOrEmpty(labPanel.CollectorDegree))
                nameNode.AddChild("degree", labPanel.CollectorDegree);
        }

        /// <summary>
        /// Builds specimenSource. The first additive text becomes additives, the second becomes
        /// collectionMethod, and SpecimenSiteComment becomes collectionMethodModifierText. The
        /// three coded sub-nodes are always created between them.
        /// </summary>
        protected void AddSpecimenSourceNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode specimenSourceNode = panelNode.AddChild("specimenSource");

            AddSpecimenNameNode(labPanel, specimenSourceNode);

            if (!string.IsNullOrEmpty(labPanel.SpecimenAdditivesCode1Text))
                specimenSourceNode.AddChild("additives", labPanel.SpecimenAdditivesCode1Text);

            if (!string.IsNullOrEmpty(labPanel.SpecimenAdditivesCode2Text))
                specimenSourceNode.AddChild("collectionMethod", labPanel.SpecimenAdditivesCode2Text);

            AddSpecimenBodySiteNode(labPanel, specimenSourceNode);
            AddSpecimenBodySiteModNode(labPanel, specimenSourceNode);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSiteComment))
                specimenSourceNode.AddChild("collectionMethodModifierText", labPanel.SpecimenSiteComment);
        }

        /// <summary>
        /// SpecimenSourceCode1 and its text and type fill code, description and codingSystem, and
        /// SpecimenSourceCode2 fills the alternate set.
        /// </summary>
        protected void AddSpecimenNameNode(LabResultsPanelIntermediate labPanel, EZNode specimenSourceNode)
        {
            EZNode specimenNameIdNode = specimenSourceNode.AddChild("specimenNameId");

            if (!string.IsNullOrEmpty(labPanel.SpecimenSourceCode1))
                specimenNameIdNode.AddChild("code", labPanel.SpecimenSourceCode1);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSourceCode1Text))
                specimenNameIdNode.AddChild("description", labPanel.SpecimenSourceCode1Text);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSourceCode1Type))
                specimenNameIdNode.AddChild("codingSystem", labPanel.SpecimenSourceCode1Type);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSourceCode2))
                specimenNameIdNode.AddChild("alternateCode", labPanel.SpecimenSourceCode2);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSourceCode2Text))
                specimenNameIdNode.AddChild("alternateDescription", labPanel.SpecimenSourceCode2Text);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSourceCode2Type))
                specimenNameIdNode.AddChild("alternateCodingSystem", labPanel.SpecimenSourceCode2Type);
        }

        /// <summary>
        /// The same coded pattern as the specimen name, filled from the SpecimenSiteCode fields
        /// into bodySiteID.
        /// </summary>
        protected void AddSpecimenBodySiteNode(LabResultsPanelIntermediate labPanel, EZNode specimenSourceNode)
        {
            EZNode bodySiteIdNode = specimenSourceNode.AddChild("bodySiteID");

            if (!string.IsNullOrEmpty(labPanel.SpecimenSiteCode1))
                bodySiteIdNode.AddChild("code", labPanel.SpecimenSiteCode1);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSiteCode1Text))
                bodySiteIdNode.AddChild("description", labPanel.SpecimenSiteCode1Text);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSiteCode1Type))
                bodySiteIdNode.AddChild("codingSystem", labPanel.SpecimenSiteCode1Type);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSiteCode2))
                bodySiteIdNode.AddChild("alternateCode", labPanel.SpecimenSiteCode2);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSiteCode2Text))
                bodySiteIdNode.AddChild("alternateDescription", labPanel.SpecimenSiteCode2Text);

            if (!string.IsNullOrEmpty(labPanel.SpecimenSiteCode2Type))
                bodySiteIdNode.AddChild("alternateCodingSystem", labPanel.SpecimenSiteCode2Type);
        }

        /// <summary>
        /// bodySiteModifierID is filled from the SpecimenCollectionCode fields, using the same
        /// coded pattern as the other two specimen sub-nodes.
        /// </summary>
        protected void AddSpecimenBodySiteModNode(LabResultsPanelIntermediate labPanel, EZNode specimenSourceNode)
        {
            EZNode bodySiteModifierIdNode = specimenSourceNode.AddChild("bodySiteModifierID");

            if (!string.IsNullOrEmpty(labPanel.SpecimenCollectionCode1))
                bodySiteModifierIdNode.AddChild("code", labPanel.SpecimenCollectionCode1);

            if (!string.IsNullOrEmpty(labPanel.SpecimenCollectionCode1Text))
                bodySiteModifierIdNode.AddChild("description", labPanel.SpecimenCollectionCode1Text);

            if (!string.IsNullOrEmpty(labPanel.SpecimenCollectionCode1Type))
                bodySiteModifierIdNode.AddChild("codingSystem", labPanel.SpecimenCollectionCode1Type);

            if (!string.IsNullOrEmpty(labPanel.SpecimenCollectionCode2))
                bodySiteModifierIdNode.AddChild("alternateCode", labPanel.SpecimenCollectionCode2);

            if (!string.IsNullOrEmpty(labPanel.SpecimenCollectionCode2Text))
                bodySiteModifierIdNode.AddChild("alternateDescription", labPanel.SpecimenCollectionCode2Text);

            if (!string.IsNullOrEmpty(labPanel.SpecimenCollectionCode2Type))
                bodySiteModifierIdNode.AddChild("alternateCodingSystem", labPanel.SpecimenCollectionCode2Type);
        }

        /// <summary>
        /// Writes the panel's ordering provider as a flat name node. The prefix is written raw as
        /// title, while the suffix goes through the NameSuffix cross reference with its text kept
        /// as description.
        /// </summary>
        protected void AddOrderingProviderNameNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode orderingProviderNodeUnderPanel = panelNode.AddChild("orderingProviderName");

            if (!string.IsNullOrEmpty(labPanel.OrdPhysLast))
                orderingProviderNodeUnderPanel.AddChild("lastName", labPanel.OrdPhysLast);

            if (!string.IsNullOrEmpty(labPanel.OrdPhysFirst))
                orderingProviderNodeUnderPanel.AddChild("firstName", labPanel.OrdPhysFirst);

            if (!string.IsNullOrEmpty(labPanel.OrdPhysMiddle))
                orderingProviderNodeUnderPanel.AddChild("middleName", labPanel.OrdPhysMiddle);

            if (!string.IsNullOrEmpty(labPanel.OrdPhysPrefix))
                orderingProviderNodeUnderPanel.AddChild("title", labPanel.OrdPhysPrefix);

            if (!string.IsNullOrEmpty(labPanel.OrdPhysSuffix))
            {
                Guid suffix =
                    xref.FindInternalID(labPanel.OrdPhysSuffix, CrossReferenceManager.CrossReferenceType.NameSuffix).GetSysGuidSafe();

                EZNode suffixNode = orderingProviderNodeUnderPanel.AddChild("suffix");
                suffixNode.AddChild("id", suffix.ToString());
                suffixNode.AddChild("description", labPanel.OrdPhysSuffix);
            }

            if (!string.IsNullOrEmpty(labPanel.OrdPhysDegree))
                orderingProviderNodeUnderPanel.AddChild("degree", labPanel.OrdPhysDegree);
        }

        /// <summary>
        /// Adds up to two repeated orderCallbackPhone children, each written only when its phone
        /// field is non-empty.
        /// </summary>
        protected void AddOrderCallbackPhoneNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode orderCallbackPhoneNode = panelNode.AddChild("orderCallbackPhones");

            if (!string.IsNullOrEmpty(labPanel.OrdPhysPhone1))
                orderCallbackPhoneNode.AddChild("orderCallbackPhone", labPanel.OrdPhysPhone1);
            
            if (!string.IsNullOrEmpty(labPanel.OrdPhysPhone2))
                orderCallbackPhoneNode.AddChild("orderCallbackPhone", labPanel.OrdPhysPhone2);
        }

        /// <summary>
        /// Fills diagnosticServiceId with the section code and text, each only when non-empty. The
        /// node itself is always created.
        /// </summary>
        protected void AddDiagnosticServiceNodeToIREM(LabResultsPanelIntermediate labPanel, EZNode panelNode)
        {
            EZNode diagnosticServiceIdNode = panelNode.AddChild("diagnosticServiceId");

            if (!string.IsNullOrEmpty(labPanel.DiagnosticServiceSectionIdCode))
                diagnosticServiceIdNode.AddChild("code", labPanel.DiagnosticServiceSectionIdCode);

            if (!string.IsNullOrEmpty(labPanel.DiagnosticServiceSectionIdText))
                diagnosticServiceIdNode.AddChild("description", labPanel.DiagnosticServiceSectionIdText);
        }

        /// <summary>
        /// Always adds two quantityTiming children, the first from the fields ending in 1 and the
        /// second from those ending in 2, even when one set is entirely empty.
        /// </summary>
        protected void AddQuantityTimingGroupNodeToIREM(LabResultsPanelIntermediate2 labPanel2, EZNode panelNode)
        {
            EZNode groupNode = panelNode.AddChild("quantityTimingGroup");

            AddQuantityTimingNode1ToIREM(labPanel2, groupNode);
            AddQuantityTimingNode2ToIREM(labPanel2, groupNode);
        }

        /// <summary>
        /// Quantity, interval, duration, priority, condition, text and conjunction are optional.
        /// The start and end dates are always written through ToString.
        /// </summary>
        protected void AddQuantityTimingNode1ToIREM(LabResultsPanelIntermediate2 labPanel, EZNode quantityGroupNode)
        {
            EZNode nodeUnderGroup1 = quantityGroupNode.AddChild("quantityTiming");

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingQuantity1))
                nodeUnderGroup1.AddChild("quantity", labPanel.QuantityTimingQuantity1);

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingInterval1))
                nodeUnderGroup1.AddChild("interval", labPanel.QuantityTimingInterval1);

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingDuration1))
                nodeUnderGroup1.AddChild("duration", labPanel.QuantityTimingDuration1);

            nodeUnderGroup1.AddChild("startDateTime", labPanel.QuantityTimingStartDateTime1.ToString());
            nodeUnderGroup1.AddChild("endDateTime", labPanel.QuantityTimingEndDateTime1.ToString());

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingPriority1))
                nodeUnderGroup1.AddChild("priority", labPanel.QuantityTimingPriority1);

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingCondition1))
                nodeUnderGroup1.AddChild("condition", labPanel.QuantityTimingCondition1);

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingText1))
                nodeUnderGroup1.AddChild("text", labPanel.QuantityTimingText1);

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingConjunction1))
                nodeUnderGroup1.AddChild("conjunction", labPanel.QuantityTimingConjunction1);
        }

        /// <summary>
        /// Mirrors the first quantity-timing builder using the second set of fields, again always
        /// writing the start and end dates.
        /// </summary>
        protected void AddQuantityTimingNode2ToIREM(LabResultsPanelIntermediate2 labPanel, EZNode quantityGroupNode)
        {
            EZNode nodeUnderGroup1 = quantityGroupNode.AddChild("quantityTiming");

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingQunatity2))
                nodeUnderGroup1.AddChild("quantity", labPanel.QuantityTimingQunatity2);

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingInterval2))
                nodeUnderGroup1.AddChild("interval", labPanel.QuantityTimingInterval2);

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingDuration2))
                nodeUnderGroup1.AddChild("duration", labPanel.QuantityTimingDuration2);

            nodeUnderGroup1.AddChild("startDateTime", labPanel.QuantityTimingStartDateTime2.ToString());
            nodeUnderGroup1.AddChild("endDateTime", labPanel.QuantityTimingEndDateTime2.ToString());

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingPriority2))
                nodeUnderGroup1.AddChild("priority", labPanel.QuantityTimingPriority2);

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingCondition2))
                nodeUnderGroup1.AddChild("condition", labPanel.QuantityTimingCondition2);

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingText2))
                nodeUnderGroup1.AddChild("text", labPanel.QuantityTimingText2);

            if (!string.IsNullOrEmpty(labPanel.QuantityTimingConjunction2))
                nodeUnderGroup1.AddChild("conjunction", labPanel.QuantityTimingConjunction2);
        }

        /// <summary>
        /// Always creates copyToProviders with exactly one copyToProvider child, built from the
        /// single set of SendTo fields.
        /// </summary>
        protected void AddCopyProvidersNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode panelNode)
        {
            EZNode copyProvidersNode = panelNode.AddChild("copyToProviders");

            AddCopyProviderNodeToIREM(labPanel, copyProvidersNode);
        }

        /// <summary>
        /// SendToCode becomes the id and SendToCodeType becomes sourceTable, followed by the name
        /// node.
        /// </summary>
        protected void AddCopyProviderNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode copyProvidersNode)
        {
            EZNode copyProviderNode = copyProvidersNode.AddChild("copyToProvider");

            if (!string.IsNullOrEmpty(labPanel.SendToCode))
                copyProviderNode.AddChild("id", labPanel.SendToCode);

            if (!string.IsNullOrEmpty(labPanel.SendToCodeType))
                copyProviderNode.AddChild("sourceTable", labPanel.SendToCodeType);

            AddCopyProviderNameNodeToIREM(labPanel, copyProviderNode);
        }

        /// <summary>
        /// The copy-to provider's suffix is mapped through NameSuffix, while the prefix is written
        /// raw as title, as in the other role name builders.
        /// </summary>
        protected void AddCopyProviderNameNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode copyProviderNode)
        {
            EZNode nameNode = copyProviderNode.AddChild("name");

            if (!string.IsNullOrEmpty(labPanel.SendToLastName))
                nameNode.AddChild("lastName", labPanel.SendToLastName);

            if (!string.IsNullOrEmpty(labPanel.SendToFirstName))
                nameNode.AddChild("firstName", labPanel.SendToFirstName);

            if (!string.IsNullOrEmpty(labPanel.SendToMiddleName))
                nameNode.AddChild("middleName", labPanel.SendToMiddleName);

            if (!string.IsNullOrEmpty(labPanel.SendToSuffix))
            {
                Guid suffix =
                    xref.FindInternalID(labPanel.SendToSuffix, CrossReferenceManager.CrossReferenceType.NameSuffix).GetSysGuidSafe();

                EZNode suffixNode = nameNode.AddChild("suffix");
                suffixNode.AddChild("id", suffix.ToString());
                suffixNode.AddChild("description", labPanel.SendToSuffix);
            }

            if (!string.IsNullOrEmpty(labPanel.SendToPrefix))
                nameNode.AddChild("title", labPanel.SendToPrefix);

            if (!string.IsNullOrEmpty(labPanel.SendToDegree))
                nameNode.AddChild("degree", labPanel.SendToDegree);
        }

        /// <summary>
        /// The two reason codes, with their texts and types, fill the primary and alternate coded
        /// children, each only when non-empty.
        /// </summary>
        protected void AddReasonForStudyNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode panelNode)
        {
            EZNode reasonForStudyNode = panelNode.AddChild("reasonForStudy");

            if (!string.IsNullOrEmpty(labPanel.ReasonCode1))
                reasonForStudyNode.AddChild("code", labPanel.ReasonCode1);

            if (!string.IsNullOrEmpty(labPanel.ReasonCode1Text))
                reasonForStudyNode.AddChild("description", labPanel.ReasonCode1Text);

            if (!string.IsNullOrEmpty(labPanel.ReasonCode1Type))
                reasonForStudyNode.AddChild("codingSystem", labPanel.ReasonCode1Type);

            if (!string.IsNullOrEmpty(labPanel.ReasonCode2))
                reasonForStudyNode.AddChild("alternateCode", labPanel.ReasonCode2);

            if (!string.IsNullOrEmpty(labPanel.ReasonCode2Text))
                reasonForStudyNode.AddChild("alternateDescription", labPanel.ReasonCode2Text);

            if (!string.IsNullOrEmpty(labPanel.ReasonCode2Type))
                reasonForStudyNode.AddChild("alternateCodingSystem", labPanel.ReasonCode2Type);
        }

        /// <summary>
        /// The principal interpreter's code becomes the id and its code type becomes sourceTable,
        /// and the name node always follows.
        /// </summary>
        protected void AddPrincipalResultsInterpreterNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode panelNode)
        {
            EZNode principalNode = panelNode.AddChild("principalResultsInterpreter");

            if (!string.IsNullOrEmpty(labPanel.PrincipalResultsInterpreterCode))
                principalNode.AddChild("id", labPanel.PrincipalResultsInterpreterCode);

            if (!string.IsNullOrEmpty(labPanel.PrincipalResultsInterpreterCodeType))
                principalNode.AddChild("sourceTable", labPanel.PrincipalResultsInterpreterCodeType);

            AddPrincipalInterpreterNameNodeToIREM(labPanel, principalNode);
        }

        /// <summary>
        /// Builds the name node in the order last, first, middle, mapped suffix, raw title, degree.
        /// </summary>
        protected void AddPrincipalInterpreterNameNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode principalNode)
        {
            EZNode nameNode = principalNode.AddChild("name");

            if (!string.IsNullOrEmpty(labPanel.PrincipalResultsInterpreterLastName))
                nameNode.AddChild("lastName", labPanel.PrincipalResultsInterpreterLastName);
            
            if (!string.IsNullOrEmpty(labPanel.PrincipalResultsInterpreterFirstName))
                nameNode.AddChild("firstName", labPanel.PrincipalResultsInterpreterFirstName);
            
            if (!string.IsNullOrEmpty(labPanel.PrincipalResultsInterpreterMiddleName))
                nameNode.AddChild("middleName", labPanel.PrincipalResultsInterpreterMiddleName);

            if (!string.IsNullOrEmpty(labPanel.PrincipalResultsInterpreterSuffix))
            {
                Guid suffix =
                    xref.FindInternalID(labPanel.PrincipalResultsInterpreterSuffix, CrossReferenceManager.CrossReferenceType.NameSuffix).GetSysGuidSafe();

                EZNode suffixNode = nameNode.AddChild("suffix");
                suffixNode.AddChild("id", suffix.ToString());
                suffixNode.AddChild("description", labPanel.PrincipalResultsInterpreterSuffix);
            }

            if (!string.IsNullOrEmpty(labPanel.PrincipalResultsInterpreterPrefix))
                nameNode.AddChild("title", labPanel.PrincipalResultsInterpreterPrefix);
            
            if (!string.IsNullOrEmpty(labPanel.PrincipalResultsInterpreterDegree))
                nameNode.AddChild("degree", labPanel.PrincipalResultsInterpreterDegree);
        }

        /// <summary>
        /// The assistant interpreter is built with the same shape as the principal interpreter,
        /// from the Assistant fields.
        /// </summary>
        protected void AddAssistantResultsInterpreterNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode panelNode)
        {
            EZNode assistantNode = panelNode.AddChild("assistantResultsInterpreter");

            if (!string.IsNullOrEmpty(labPanel.AssistantResultsInterpreterCode))
                assistantNode.AddChild("id", labPanel.AssistantResultsInterpreterCode);

            if (!string.IsNullOrEmpty(labPanel.AssistantResultsInterpreterCodeType))
                assistantNode.AddChild("sourceTable", labPanel.AssistantResultsInterpreterCodeType);

            AddAssistantInterpreterNameNodeToIREM(labPanel, assistantNode);
        }

        /// <summary>
        /// Builds the assistant interpreter's name node with the same ordering and suffix mapping
        /// as the principal's name node.
        /// </summary>
        protected void AddAssistantInterpreterNameNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode assistantNode)
        {
            EZNode nameNode = assistantNode.AddChild("name");

            if (!string.IsNullOrEmpty(labPanel.AssistantResultsInterpreterLastName))
                nameNode.AddChild("lastName", labPanel.AssistantResultsInterpreterLastName);
            
            if (!string.IsNullOrEmpty(labPanel.AssistantResultsInterpreterFirstName))
                nameNode.AddChild("firstName", labPanel.AssistantResultsInterpreterFirstName);
            
            if (!string.IsNullOrEmpty(labPanel.AssistantResultsInterpreterMiddleName))
                nameNode.AddChild("middleName", labPanel.AssistantResultsInterpreterMiddleName);

            if (!string.IsNullOrEmpty(labPanel.AssistantResultsInterpreterSuffix))
            {
                Guid suffix =
                    xref.FindInternalID(labPanel.AssistantResultsInterpreterSuffix, CrossReferenceManager.CrossReferenceType.NameSuffix).GetSysGuidSafe();

                EZNode suffixNode = nameNode.AddChild("suffix");
                suffixNode.AddChild("id", suffix.ToString());
                suffixNode.AddChild("description", labPanel.AssistantResultsInterpreterSuffix);
            }

            if (!string.IsNullOrEmpty(labPanel.AssistantResultsInterpreterPrefix))
                nameNode.AddChild("title", labPanel.AssistantResultsInterpreterPrefix);

            if (!string.IsNullOrEmpty(labPanel.AssistantResultsInterpreterDegree))
                nameNode.AddChild("degree", labPanel.AssistantResultsInterpreterDegree);
        }

        /// <summary>
        /// The technician node is built with the same id, sourceTable and name pattern as the
        /// interpreter roles.
        /// </summary>
        protected void AddTechnicianNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode panelNode)
        {
            EZNode technicianNode = panelNode.AddChild("technician");

            if (!string.IsNullOrEmpty(labPanel.TechnicianCode))
                technicianNode.AddChild("id", labPanel.TechnicianCode);

            if (!string.IsNullOrEmpty(labPanel.TechnicianCodeType))
                technicianNode.AddChild("sourceTable", labPanel.TechnicianCodeType);

            AddTechnicianNameNodeToIREM(labPanel, technicianNode);
        }

        /// <summary>
        /// The technician's name children follow the same order, and only the suffix is mapped to
        /// an internal Guid.
        /// </summary>
        protected void AddTechnicianNameNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode technicianNode)
        {
            EZNode nameNode = technicianNode.AddChild("name");

            if (!string.IsNullOrEmpty(labPanel.TechnicianLastName))
                nameNode.AddChild("lastName", labPanel.TechnicianLastName);
            
            if (!string.IsNullOrEmpty(labPanel.TechnicianFirstName))
                nameNode.AddChild("firstName", labPanel.TechnicianFirstName);
            
            if (!string.IsNullOrEmpty(labPanel.TechnicianMiddleName))
                nameNode.AddChild("middleName", labPanel.TechnicianMiddleName);
            
            if (!string.IsNullOrEmpty(labPanel.TechnicianSuffix))
            {
                // GetSysGuidSafe is used here, as in the other suffix lookups.
                Guid suffix =
                    xref.FindInternalID(labPanel.TechnicianSuffix, CrossReferenceManager.CrossReferenceType.NameSuffix).GetSysGuidSafe();

                EZNode suffixNode = nameNode.AddChild("suffix");
                suffixNode.AddChild("id", suffix.ToString());
                suffixNode.AddChild("description", labPanel.TechnicianSuffix);
            }

            if (!string.IsNullOrEmpty(labPanel.TechnicianPrefix))
                nameNode.AddChild("title", labPanel.TechnicianPrefix);
            
            if (!string.IsNullOrEmpty(labPanel.TechnicianDegree))
                nameNode.AddChild("degree", labPanel.TechnicianDegree);
        }

        /// <summary>
        /// The transcriptionist node is built with the same id, sourceTable and name pattern as the
        /// other roles.
        /// </summary>
        protected void AddTranscriptionistNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode panelNode)
        {
            EZNode transcriptionistNode = panelNode.AddChild("transcriptionist");

            if (!string.IsNullOrEmpty(labPanel.TranscriptionistCode))
                transcriptionistNode.AddChild("id", labPanel.TranscriptionistCode);

            if (!string.IsNullOrEmpty(labPanel.TranscriptionistCodeType))
                transcriptionistNode.AddChild("sourceTable", labPanel.TranscriptionistCodeType);

            AddTranscriptionistNameNodeToIREM(labPanel, transcriptionistNode);
        }

        /// <summary>
        /// The transcriptionist's name children follow the same order, and the prefix is written
        /// raw as title.
        /// </summary>
        protected void AddTranscriptionistNameNodeToIREM(LabResultsPanelIntermediate2 labPanel, EZNode transcriptionistNode)
        {
            EZNode nameNode = transcriptionistNode.AddChild("name");

            if (!string.IsNullOrEmpty(labPanel.TranscriptionistLastName))
                nameNode.AddChild("lastName", labPanel.TranscriptionistLastName);
            
            if (!string.IsNullOrEmpty(labPanel.TranscriptionistFirstName))
                nameNode.AddChild("firstName", labPanel.TranscriptionistFirstName);
            
            if (!string.IsNullOrEmpty(labPanel.TranscriptionistMiddleName))
                nameNode.AddChild("middleName", labPanel.TranscriptionistMiddleName);
            
            if (!string.IsNullOrEmpty(labPanel.TranscriptionistSuffix))
            {
                // This suffix lookup also uses the safe variant that the other roles use.
                Guid suffix =
                    xref.FindInternalID(labPanel.TranscriptionistSuffix, CrossReferenceManager.CrossReferenceType.NameSuffix).GetSysGuidSafe();

                EZNode suffixNode = nameNode.AddChild("suffix");
                suffixNode.AddChild("id", suffix.ToString());
                suffixNode.AddChild("description", labPanel.TranscriptionistSuffix);
            }

            if (!string.IsNullOrEmpty(labPanel.TranscriptionistPrefix))
                nameNode.AddChild("title", labPanel.TranscriptionistPrefix);

            if (!string.IsNullOrEmpty(labPanel.TranscriptionistDegree))
                nameNode.AddChild("degree", labPanel.TranscriptionistDegree);
        }

#endregion

#endregion

        /// <summary>
        /// The getter ignores keyPath and returns a new NGValue built from an empty string on every
        /// call. The setter always throws, so nothing can be stored through this indexer.
        /// </summary>
        public NGValue this[string keyPath]
        {
            get
            {
                return new NGValue("");
            }
            set
            {
                throw new Exception("Not supported.");
            }
        }       
    }
}
