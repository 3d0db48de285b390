/*
 * Shared base for holding-tank migrators. It builds the agent context from a database client and
 * provides the steps a concrete MigratorRow combines: filling the iREM header and patient data,
 * committing a queue entry that carries the iREM XML, copying the row to the backup table, and
 * deleting it. agentInfo is set in the constructor and used for every connection; derived classes
 * assign iREM. In the iREM and the queue entry, string fields that are empty or equal to "»" are
 * skipped, as are Guid.Empty ids and DateTime.MinValue dates.
 */
using System;
using System.Text;

using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

namespace GalraNo.Interfaces.HoldingTankMigrator
{
    /// <summary>
    /// The class also acts as the IConfiguration handed to AgentInfo in the constructor.
    /// </summary>
    public abstract class HTMigratorBase : IHTMigrator, IConfiguration
    {
        /// <summary>
        /// Created once in the constructor; every CreateDBClient call in the base and derived
        /// classes goes through it.
        /// </summary>
        protected AgentInfo agentInfo;
        /// <summary>
        /// Set by derived classes before the population helpers are called.
        /// </summary>
        protected EZiREM iREM;

        #region IConfiguration Members

        /// <summary>
        /// Every key path reads as an NGValue built from an empty string, and writing any key
        /// throws.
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

        #endregion

        public HTMigratorBase(DatabaseClient databaseClient)
        {
            AgentInfo agentInfo = null;
            // The data source name and credentials are copied from the given client; the client
            // itself is not stored.
            agentInfo = new AgentInfo("HoldingTankMigrator",
                                        @"HoldingTankMigrator",
                                        this,
                                        databaseClient.DataSourceName,
                                        databaseClient.NGUserName,
                                        databaseClient.NGPassword,
                                        Logger.DefaultLogTarget,
                                        AgentBehaviorInfo.DirectionEnum.OUTBOUND,
                                        AgentBehaviorInfo.DTLFormatEnum.STREAM,
                                        AgentBehaviorInfo.ProcessingTypeEnum.FIFO);
            if (agentInfo != null)
                this.agentInfo = agentInfo;
        }

        /// <summary>
        /// The default does nothing; DocumentHTMigrator overrides it with the full migration
        /// sequence.
        /// </summary>
        public virtual void MigratorRow(Guid id)
        {

        }

        /// <summary>
        /// Deletes by id through a parameter, on a connection of its own. The affected-row count is
        /// not checked.
        /// </summary>
        protected void RemoveDocHoldingTank(Guid id)
        {
            using (DatabaseClient dbClient = this.agentInfo.CreateDBClient())
            {
                dbClient.ExecuteNonQuery("DELETE FROM doc_holding_tank WHERE id = @id ", new SmartParam("@id", id));
            }
        }

        /// <summary>
        /// Copies the row into a new backup record and commits it on its own connection. Strings
        /// are copied only when non-empty, and Guid ids only when not Guid.Empty. CreatedBy,
        /// ModifiedBy, DocumentData, EncounterDate, ExternalSystemId and Id are always copied, so
        /// the backup keeps the original Id. Unlike the iREM steps, values equal to "»" are copied
        /// here as they are.
        /// </summary>
        protected void BackUpDocHoldingTank(DocHoldingTank docHoldingTank)
        {
            DocHoldingTankBackupCollection backup = new DocHoldingTankBackupCollection(InstanceMgr.ProcessInstance, this.agentInfo);
            DocHoldingTankBackup backupTemp = null;

            backupTemp = backup.New();

            if (string.IsNullOrEmpty(docHoldingTank.AddressLine1) == false)
                backupTemp.AddressLine1 = docHoldingTank.AddressLine1;

            if (string.IsNullOrEmpty(docHoldingTank.AddressLine2) == false)
                backupTemp.AddressLine2 = docHoldingTank.AddressLine2;

            if (string.IsNullOrEmpty(docHoldingTank.City) == false)
                backupTemp.City = docHoldingTank.City;

            backupTemp.CreatedBy = docHoldingTank.CreatedBy;
            backupTemp.ModifiedBy = docHoldingTank.ModifiedBy;

            if (string.IsNullOrEmpty(docHoldingTank.CustomData) == false)
                backupTemp.CustomData = docHoldingTank.CustomData;

            if (string.IsNullOrEmpty(docHoldingTank.DOB) == false)
                backupTemp.DOB = docHoldingTank.DOB;

            backupTemp.DocumentData = docHoldingTank.DocumentData;

            if (string.IsNullOrEmpty(docHoldingTank.DocumentDescription) == false)
                backupTemp.DocumentDescription = docHoldingTank.DocumentDescription;

            backupTemp.EncounterDate = docHoldingTank.EncounterDate;

            if (string.IsNullOrEmpty(docHoldingTank.EnterpriseId) == false)
                backupTemp.EnterpriseId = docHoldingTank.EnterpriseId;

            if (string.IsNullOrEmpty(docHoldingTank.ErrorDescription) == false)
                backupTemp.ErrorDescription = docHoldingTank.ErrorDescription;

            if (string.IsNullOrEmpty(docHoldingTank.ExternalDocumentId) == false)
                backupTemp.ExternalDocumentId = docHoldingTank.ExternalDocumentId;

            if (string.IsNullOrEmpty(docHoldingTank.ExternalPatientId) == false)
                backupTemp.ExternalPatientId = docHoldingTank.ExternalPatientId;

            backupTemp.ExternalSystemId = docHoldingTank.ExternalSystemId;

            if (string.IsNullOrEmpty(docHoldingTank.FileFormat) == false)
                backupTemp.FileFormat = docHoldingTank.FileFormat;

            if (string.IsNullOrEmpty(docHoldingTank.FirstName) == false)
                backupTemp.FirstName = docHoldingTank.FirstName;

            backupTemp.Id = docHoldingTank.Id;

            if (string.IsNullOrEmpty(docHoldingTank.LastName) == false)
                backupTemp.LastName = docHoldingTank.LastName;

            if (docHoldingTank.LocationId != Guid.Empty)
                backupTemp.LocationId = docHoldingTank.LocationId;

            if (string.IsNullOrEmpty(docHoldingTank.MiddleName) == false)
                backupTemp.MiddleName = docHoldingTank.MiddleName;

            if (docHoldingTank.PersonId != Guid.Empty)
                backupTemp.PersonId = docHoldingTank.PersonId;

            if (string.IsNullOrEmpty(docHoldingTank.PracticeId) == false)
                backupTemp.PracticeId = docHoldingTank.PracticeId;

            if (docHoldingTank.ProviderId != Guid.Empty)
                backupTemp.ProviderId = docHoldingTank.ProviderId;

            if (string.IsNullOrEmpty(docHoldingTank.Sex) == false)
                backupTemp.Sex = docHoldingTank.Sex;

            if (string.IsNullOrEmpty(docHoldingTank.Ssn) == false)
                backupTemp.Ssn = docHoldingTank.Ssn;

            if (string.IsNullOrEmpty(docHoldingTank.State) == false)
                backupTemp.State = docHoldingTank.State;

            if (string.IsNullOrEmpty(docHoldingTank.ToDoCategoryName) == false)
                backupTemp.ToDoCategoryName = docHoldingTank.ToDoCategoryName;

            if (string.IsNullOrEmpty(docHoldingTank.ToDoSubject) == false)
                backupTemp.ToDoSubject = docHoldingTank.ToDoSubject;

            if (string.IsNullOrEmpty(docHoldingTank.ViewCategoryName) == false)
                backupTemp.ViewCategoryName = docHoldingTank.ViewCategoryName;

            if (string.IsNullOrEmpty(docHoldingTank.Zip) == false)
                backupTemp.Zip = docHoldingTank.Zip;

            // Nothing reaches the database until Commit below.
            backup.AddToCollection(backupTemp);

            using (DatabaseClient dbClient = this.agentInfo.CreateDBClient())
            {
                backup.Commit(dbClient);
            }
        }

        /// <summary>
        /// Builds one QueueEntry holding the patient and encounter keys, the fixed state
        /// HOLDINGTANK and the iREM XML, validates the iREM, then commits. The collection and the
        /// connection come from the agentInfo parameter, not from the field.
        /// </summary>
        protected void PopulateQueueEntry(DocHoldingTank docHoldingTank,
                                            EZiREM iREM,
                                            AgentInfo agentInfo,
                                            string agentName,
                                            string messageType,
                                            string agentType)
        {
            QueueEntryCollection entryCollection = new QueueEntryCollection(agentInfo);
            QueueEntry entryTemp = null;

            entryTemp = entryCollection.New();

            if (string.IsNullOrEmpty(docHoldingTank.EnterpriseId) == false && docHoldingTank.EnterpriseId.CompareTo("»") != 0)
            {
                entryTemp.EnterpriseID = docHoldingTank.EnterpriseId;
            }

            if (string.IsNullOrEmpty(docHoldingTank.PracticeId) == false && docHoldingTank.PracticeId.CompareTo("»") != 0)
            {
                entryTemp.PracticeID = docHoldingTank.PracticeId;
            }

            if (docHoldingTank.PersonId != Guid.Empty)
            {
                entryTemp.PersonID = docHoldingTank.PersonId;
            }

            if (string.IsNullOrEmpty(docHoldingTank.LastName) == false && docHoldingTank.LastName.CompareTo("»") != 0)
            {
                entryTemp.LastName = docHoldingTank.LastName;
            }

            if (string.IsNullOrEmpty(docHoldingTank.FirstName) == false && docHoldingTank.FirstName.CompareTo("»") != 0)
            {
                entryTemp.FirstName = docHoldingTank.FirstName;
            }

            if (string.IsNullOrEmpty(docHoldingTank.DOB) == false && docHoldingTank.DOB.CompareTo("»") != 0)
            {
                entryTemp.DateOfBirth = docHoldingTank.DOB;
            }

            if (string.IsNullOrEmpty(docHoldingTank.Ssn) == false && docHoldingTank.Ssn.CompareTo("»") != 0)
            {
                entryTemp.SSN_ID = docHoldingTank.Ssn;
            }

            if (string.IsNullOrEmpty(docHoldingTank.ExternalPatientId) == false && docHoldingTank.ExternalPatientId.CompareTo("»") != 0)
            {
                entryTemp.ExternalPersonID = docHoldingTank.ExternalPatientId;
            }

            if (docHoldingTank.ProviderId != Guid.Empty)
            {
                entryTemp.ProviderID = docHoldingTank.ProviderId;
            }

            if (docHoldingTank.LocationId != Guid.Empty)
            {
                entryTemp.LocationID = docHoldingTank.LocationId;
            }

            if (docHoldingTank.EncounterDate != DateTime.MinValue)
            {
                entryTemp.EncounterDate = docHoldingTank.EncounterDate;
            }

            entryTemp.Comments = "Migrated from Legacy Holding Tank";
            entryTemp.AgentName = agentName;
            entryTemp.Type = messageType;
            entryTemp.AgentType = agentType;
            entryTemp.State = "HOLDINGTANK";
            // The created-by and modified-by user ids are fixed at 0 for migrated entries.
            entryTemp.CreatedBy = 0;
            entryTemp.ModifiedBy = 0;
            // InnerXml is captured as a string at this point, so the iREM must be complete before
            // this call; later changes do not reach the entry.
            entryTemp.InternalMsg = iREM.InnerXml;

            entryCollection.AddToCollection(entryTemp);

            // Validation runs after the XML is copied but before Commit. If it throws, no queue
            // entry is written.
            iREM.Validate();

            using (DatabaseClient dbCient = agentInfo.CreateDBClient())
            {
                entryCollection.Commit(dbCient);
            }
        }

        /// <summary>
        /// Writes the header (enterprise, practice, external system, purpose), the patient info and
        /// the encounter keys into the iREM. Skipped fields leave their nodes unset.
        /// </summary>
        protected void PopulateiREM(DocHoldingTank docHoldingTank, EZiREM iREM, string purpose)
        {
            EZNode node = null;

            if (string.IsNullOrEmpty(docHoldingTank.EnterpriseId) == false && docHoldingTank.EnterpriseId.CompareTo("»") != 0)
            {
                iREM.SetNodeValue(@"/iREM/header/enterprise/id", docHoldingTank.EnterpriseId);
            }

            if (string.IsNullOrEmpty(docHoldingTank.PracticeId) == false && docHoldingTank.PracticeId.CompareTo("»") != 0)
            {
                iREM.SetNodeValue(@"/iREM/header/practice/id", docHoldingTank.PracticeId);
            }

            // An ExternalSystemId of 0 means none. Otherwise the id is written and its name is
            // looked up.
            if (docHoldingTank.ExternalSystemId != 0)
            {
                iREM.SetNodeValue(@"/iREM/header/externalSystem/id", docHoldingTank.ExternalSystemId.ToString());

                NGValue ngValue = null;
                // ngValue is null until the lookup assigns it. A number's ToString is never empty,
                // so the query always runs from here.
                this.GetExternalSystemName(docHoldingTank.ExternalSystemId.ToString(), ref ngValue);

                // No name node is written when the query returns a null value.
                if (!ngValue.IsNull)
                {
                    iREM.SetNodeValue(@"/iREM/header/externalSystem/name", ngValue.GetString());
                }
            }

            iREM.SetNodeValue(@"/iREM/header/purpose", purpose);

            node = iREM.QueryCreateNode(null, @"/iREM/demographics/patientInfo");
            PopulatePerson(node, docHoldingTank);

            if (docHoldingTank.EncounterDate != DateTime.MinValue)
            {
                iREM.SetNodeValue(@"/iREM/encounters/encounter/admitDate", docHoldingTank.EncounterDate.ToString());
            }

            if (docHoldingTank.LocationId != Guid.Empty)
            {
                iREM.SetNodeValue(@"/iREM/encounters/encounter/location/id", docHoldingTank.LocationId.ToString());
            }

            if (docHoldingTank.ProviderId != Guid.Empty)
            {
                iREM.SetNodeValue(@"/iREM/encounters/encounter/provider/id", docHoldingTank.ProviderId.ToString());
            }
        }

        /// <summary>
        /// Returns the external system name through ngValue. When the id string is empty, ngValue
        /// is left untouched, although a connection is still opened.
        /// </summary>
        protected void GetExternalSystemName(string externalSystemId, ref NGValue ngValue)
        {
            using (DatabaseClient dbClient = this.agentInfo.CreateDBClient())
            {
                if (externalSystemId.Length > 0)
                {
                    ngValue = dbClient.ExecuteSmartValue(@"SELECT external_system_name FROM external_system WHERE external_system_id = @externalSystemId",
                                                        new SmartParam("@externalSystemId", externalSystemId));
                }
            }
        }

        /// <summary>
        /// Writes ids, name, ssn, dob and sex relative to personNode, then an address under
        /// contactInfo/address.
        /// </summary>
        protected void PopulatePerson(EZNode personNode, DocHoldingTank docHoldingTank)
        {
            if (docHoldingTank.PersonId != Guid.Empty)
            {
                personNode.SetNodeValue(@"ids/ngPersonID", docHoldingTank.PersonId.ToString());
            }

            if (string.IsNullOrEmpty(docHoldingTank.ExternalPatientId) == false && docHoldingTank.ExternalPatientId.CompareTo("»") != 0)
            {
                personNode.SetNodeValue(@"ids/externalID/id", docHoldingTank.ExternalPatientId);
            }

            if (string.IsNullOrEmpty(docHoldingTank.LastName) == false && docHoldingTank.LastName.CompareTo("»") != 0)
            {
                personNode.SetNodeValue(@"name/lastName", docHoldingTank.LastName);
            }


            if (string.IsNullOrEmpty(docHoldingTank.FirstName) == false && docHoldingTank.FirstName.CompareTo("»") != 0)
            {
                personNode.SetNodeValue(@"name/firstName", docHoldingTank.FirstName);
            }


            if (string.IsNullOrEmpty(docHoldingTank.MiddleName) == false && docHoldingTank.MiddleName.CompareTo("»") != 0)
            {
                personNode.SetNodeValue(@"name/middleName", docHoldingTank.MiddleName);
            }

            if (string.IsNullOrEmpty(docHoldingTank.Ssn) == false && docHoldingTank.Ssn.CompareTo("»") != 0)
            {
                personNode.SetNodeValue(@"ssn", docHoldingTank.Ssn);
            }

            if (string.IsNullOrEmpty(docHoldingTank.DOB) == false && docHoldingTank.DOB.CompareTo("»") != 0)
            {
                personNode.SetNodeValue(@"dob", docHoldingTank.DOB);
            }

            if (string.IsNullOrEmpty(docHoldingTank.Sex) == false && docHoldingTank.Sex.CompareTo("»") != 0)
            {
                personNode.SetNodeValue(@"sex", docHoldingTank.Sex);
            }

            // The address node is created even when every address field below is skipped, so the
            // message can contain an empty address element.
            EZNode addressNode = personNode.CreateNode("contactInfo/address");

            if (string.IsNullOrEmpty(docHoldingTank.AddressLine1) == false && docHoldingTank.AddressLine1.CompareTo("»") != 0)
            {
                addressNode.SetNodeValue(@"addr1", docHoldingTank.AddressLine1);
            }

            if (string.IsNullOrEmpty(docHoldingTank.AddressLine2) == false && docHoldingTank.AddressLine2.CompareTo("»") != 0)
            {
                addressNode.SetNodeValue(@"addr2", docHoldingTank.AddressLine2);
            }

            if (string.IsNullOrEmpty(docHoldingTank.City) == false && docHoldingTank.City.CompareTo("»") != 0)
            {
                addressNode.SetNodeValue(@"city", docHoldingTank.City);
            }

            if (string.IsNullOrEmpty(docHoldingTank.State) == false && docHoldingTank.State.CompareTo("»") != 0)
            {
                addressNode.SetNodeValue(@"state", docHoldingTank.State);
            }

            if (string.IsNullOrEmpty(docHoldingTank.Zip) == false && docHoldingTank.Zip.CompareTo("»") != 0)
            {
                addressNode.SetNodeValue(@"zip", docHoldingTank.Zip);
            }
        }
    }
}
