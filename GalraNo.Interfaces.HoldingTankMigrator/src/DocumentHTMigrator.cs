/*
 * Turns one doc_holding_tank row into an iREM message and a queue entry, then copies the row to
 * the backup table and deletes it. MigratorRow loads the row by id and picks the purpose from the
 * file format. It fills the shared header and patient sections through the base class, then adds
 * either template tables (TXML rows) or a base64 document node, then workflow data. The queue
 * entry stores the iREM XML as it stands when PopulateQueueEntry runs, so every population step
 * must come first; backup and delete follow once the entry is committed.
 */
using System;

using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.HoldingTankMigrator
{
    /// <summary>
    /// Migrator for document and template rows; the agent context, header and person population,
    /// queue entry, backup and delete all come from HTMigratorBase.
    /// </summary>
    public class DocumentHTMigrator : HTMigratorBase
    {
        public DocumentHTMigrator(DatabaseClient databaseClient)
            : base(databaseClient)
        {
        }

        /// <summary>
        /// Throws when the id matches no row or more than one row, before anything is written. A
        /// new EZiREM is assigned to the inherited field on each call, so the instance holds the
        /// message from the last call.
        /// </summary>
        public override void MigratorRow(Guid id)
        {
            bool isTxmlFile = false;
            string purpose = Purpose.NewDocument.ToString();

            this.iREM = new EZiREM(this.agentInfo);

            DocHoldingTankCollection htCollection = new DocHoldingTankCollection(InstanceMgr.ProcessInstance, id, this.agentInfo);
            if (htCollection.Count != 1)
            {
                throw new System.Exception("Record doesn't exist in doc_holding_tank.");
            }

            DocHoldingTank docHoldingTank = htCollection[0];

            // Case-insensitive match, so "txml" or "Txml" also takes the template path. The
            // purpose then becomes Template instead of NewDocument.
            if (string.Compare(docHoldingTank.FileFormat, "TXML", true) == 0)
            {
                isTxmlFile = true;
                purpose = Purpose.Template.ToString();
            }

            // The header is written first for both paths, using the purpose chosen above.
            this.PopulateiREM(docHoldingTank, this.iREM, purpose);

            if (isTxmlFile)
            {
                // Template rows are read from DocumentDataString as XML, not from the DocumentData
                // bytes used for documents.
                this.PopulateTemplate(docHoldingTank.DocumentDataString, this.iREM);
            }
            else
            {
                this.PopulateiREMForDocument(docHoldingTank, this.iREM);
            }

            this.PopulateWorkFlowNode(docHoldingTank, this.iREM);

            // The message type passed here is NewDocument even for TXML rows, while the iREM
            // header purpose says Template.
            this.PopulateQueueEntry(docHoldingTank, this.iREM, this.agentInfo, StaticAgentNames.DocumentFileImport.ToString(), Purpose.NewDocument.ToString(), "Document File Import Agent");
            // Backup commits before the delete, so if the backup throws the holding-tank row is
            // kept. The queue entry has already been committed by this point.
            this.BackUpDocHoldingTank(docHoldingTank);
            this.RemoveDocHoldingTank(id);
        }

        private void PopulateiREMForDocument(DocHoldingTank docHoldingTank, EZiREM iREM)
        {
            // A new document element is appended under the documents node each time this runs.
            EZNode node = iREM.QueryCreateNode(null, @"/iREM/encounters/encounter/documents");
            EZNode documentNode = node.AddChild("document");
            this.PopulateDocument(documentNode, docHoldingTank, iREM);
        }

        private void PopulateWorkFlowNode(DocHoldingTank docHoldingTank, EZiREM iREM)
        {
            EZNode workflowNode = iREM.QueryCreateNode(null, @"/iREM/workflow");

            if (string.IsNullOrEmpty(docHoldingTank.ToDoCategoryName) == false)
            {
                workflowNode.SetNodeValue("taskCategory", docHoldingTank.ToDoCategoryName);
            }

            if (string.IsNullOrEmpty(docHoldingTank.ToDoSubject) == false)
            {
                workflowNode.SetNodeValue("taskSubject", docHoldingTank.ToDoSubject);
            }

            // CustomData is parsed as XML here and again in PopulateDocument; a value that is not
            // well-formed makes LoadXml fail.
            if (string.IsNullOrEmpty(docHoldingTank.CustomData) == false)
            {
                EZDom customDataDom = new EZDom();
                customDataDom.LoadXml(docHoldingTank.CustomData);

                EZNodeList notificationGroups = customDataDom.GetNodes(@"custom_data/notification/group");
                EZNode groups = null;

                // The groups element is created only when at least one notification group exists,
                // so the loop below never runs with groups still null.
                if (notificationGroups.Count > 0)
                {
                    groups = workflowNode.CreateNode("groups");
                }

                for (int i = 0; i < notificationGroups.Count; i++)
                {
                    // Each group's id child becomes one groupName, in document order. For example,
                    // groups with ids A and B give two groupName children, A then B.
                    groups.AddChild("groupName", notificationGroups[i].GetNodeValue(@"id"));
                }
            }
        }

        private void PopulateDocument(EZNode documentNode, DocHoldingTank docHoldingTank, EZiREM iREM)
        {
            if (string.IsNullOrEmpty(docHoldingTank.FileFormat) == false)
            {
                // WRD in any casing is mapped to DOC; any other format is copied with its casing
                // kept. For example, "wrd" becomes "DOC", while "pdf" stays "pdf".
                documentNode.SetNodeValue("contentType", (docHoldingTank.FileFormat.ToUpper() == "WRD" ? "DOC" : docHoldingTank.FileFormat));
            }

            if (docHoldingTank.DocumentData != null)
            {
                // The raw bytes are carried inside the XML as base64 text.
                documentNode.SetNodeValue("content", Convert.ToBase64String(docHoldingTank.DocumentData));
            }

            if (string.IsNullOrEmpty(docHoldingTank.ExternalDocumentId) == false)
            {
                documentNode.SetNodeValue("externalID", docHoldingTank.ExternalDocumentId);
            }

            if (string.IsNullOrEmpty(docHoldingTank.DocumentDescription) == false)
            {
                documentNode.SetNodeValue("description", docHoldingTank.DocumentDescription);
            }

            // DateTime.MinValue is treated as "no date", and the date node is then left out.
            // ToString formats the date with the current culture.
            if (docHoldingTank.EncounterDate != DateTime.MinValue)
            {
                documentNode.SetNodeValue("date", docHoldingTank.EncounterDate.ToString());
            }

            if (string.IsNullOrEmpty(docHoldingTank.ViewCategoryName) == false)
            {
                EZNode views = documentNode.CreateNode("categories");
                Guid categoryID = Guid.Empty;
                // categoryID stays Guid.Empty unless an active category with this exact
                // description returns a GUID.
                this.ValidateViewCategoryName(docHoldingTank.ViewCategoryName, ref categoryID);

                if (categoryID != Guid.Empty)
                {
                    views.AddChild("category", categoryID.ToString());
                }
                else
                {
                    // An unmatched name still yields a category element, but with the raw name in
                    // an originalValue attribute instead of an id.
                    EZNode view = views.AddChild("category");
                    view.SetAttribute("originalValue", docHoldingTank.ViewCategoryName);
                }
            }

            if (string.IsNullOrEmpty(docHoldingTank.CustomData) == false)
            {
                EZDom customDataDom = new EZDom();
                customDataDom.LoadXml(docHoldingTank.CustomData);

                EZNode doSignOffNode = customDataDom.GetNode("custom_data/signOff");

                if (doSignOffNode != null)
                {
                    // The source element is named signoffStatus, while the target node is
                    // signOffStatus.
                    if (string.IsNullOrEmpty(doSignOffNode.GetNodeValue("signoffStatus")) == false)
                    {
                        documentNode.SetNodeValue("signOffStatus", doSignOffNode.GetNodeValue("signoffStatus"));
                    }

                    if (string.IsNullOrEmpty(doSignOffNode.GetNodeValue("provider/id")) == false)
                    {
                        documentNode.SetNodeValue("signOffProviderID", doSignOffNode.GetNodeValue("provider/id"));
                    }
                }

            }
        }

        /// <summary>
        /// Writes one row element per Mapping/Templates/Template/TargetTable under
        /// /iREM/template/tables. Each row gets one column element per TargetColumn, with name and
        /// value attributes. Empty content skips LoadXml, leaving the DOM unloaded.
        /// </summary>
        private void PopulateTemplate(string content, EZiREM iREM)
        {
            EZNode tables = iREM.QueryCreateNode(null, @"/iREM/template/tables");
            EZDom templateDom = new EZDom();

            if (string.IsNullOrEmpty(content) == false)
            {
                templateDom.LoadXml(content);
            }

            EZNodeList targetTables = templateDom.GetNodes("Mapping/Templates/Template/TargetTable");
            for (int i = 0; i < targetTables.Count; i++)
            {
                string targetTableName = targetTables[i].GetAttributeValue("name");

                EZNode table = null;
                // TargetTables that share a name are merged into one table element. A second
                // TargetTable named X adds another row to the existing table[@name = 'X'].
                string tableXPath = string.Format("table[@name = '{0}']", targetTableName);

                if (tables.InnerNode.SelectSingleNode(tableXPath) != null)
                {
                    table = tables.GetNode(tableXPath);
                }
                else
                {
                    table = tables.AddChild("table");
                    table.SetAttribute("name", targetTableName);
                }

                EZNode row = table.AddChild("row");

                EZNodeList targetColumns = targetTables[i].GetNodes("TargetColumn");

                for (int j = 0; j < targetColumns.Count; j++)
                {
                    EZNode column = row.AddChild("column");

                    string columnName = targetColumns[j].GetAttributeValue("name");
                    // Each TargetColumn is read through its Data child, and the text of Data's
                    // value child becomes the column's value attribute.
                    EZNode data = targetColumns[j].GetNode("Data");
                    string value = data.GetNodeValue("value");

                    column.SetAttribute("name", columnName);
                    column.SetAttribute("value", value);
                }
            }
        }

        /// <summary>
        /// Looks up cat_id by exact description among rows with delete_ind 'N', passing the name as
        /// a parameter. categoryID is set only when the result is a GUID; otherwise the caller's
        /// value is left as it was.
        /// </summary>
        private void ValidateViewCategoryName(string viewCategoryName, ref Guid categoryID)
        {
            NGValue ngValue = null;

            using (DatabaseClient dbClient = this.agentInfo.CreateDBClient())
            {
                ngValue = dbClient.ExecuteSmartValue(@"SELECT cat_id FROM view_categories_mstr WHERE delete_ind = 'N' AND cat_desc = @viewCategoryName",
                                                    new SmartParam("@viewCategoryName", viewCategoryName));

                if (ngValue.IsGUID)
                {
                    categoryID = ngValue.GetSysGuid();
                }
            }
        }
    }
}
