/*
 * Test-support helpers that create and remove rows for clinical documents, storage locations,
 * patient merge log entries, employers, providers, payers and HIE documents, plus a few read-back
 * queries that tests use to check results. Most methods open their own DatabaseClient through
 * CreateDBHelpersDatabaseClient, while the cross-reference helpers use agentInfo.CreateDBClient;
 * every client is disposed when its using block ends, so calls share no connection or transaction.
 * Create helpers return generated Guids that a test later passes to the matching remove helper,
 * such as AddPatientMergeRowAndReturnId with DeletePatientMergeRowWithId. The two document-adding
 * helpers also replace a collection on the AgentInfo's active person, so they need ActivePerson to
 * be a Person with at least one chart and one encounter loaded.
 */
using System;
using System.Collections.Generic;
using System.IO;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        #region Clinical Document Create and Delete Functions

        /// <summary>
        /// Inserts a full document in three tables under one new id: a patient_documents row with
        /// status 'F', a view_history row filing it under the "UnitTests" category as object type
        /// "D", and a binarydatadoc row holding 1024 random bytes. It then attaches a
        /// DocumentCollection for that id to the active person's first encounter and returns the
        /// id. RemoveDocumentDatabaseEntries clears the patient_documents and binarydatadoc rows
        /// for that id, but view_history is not among the tables it deletes from.
        /// </summary>
        internal static Guid AddDocumentAndCategories(AgentInfo agentInfo, Guid encounterID, string description)
        {
            Guid document_id;
            string filename;
            Guid personID;
            byte[] fauxFileInDatabase;
            Random rnd;
            Person person;
            DocumentCollection docs;

            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The single Guid created here is used as document_id, as view_history object_id
                // and as binaryid, so all three rows can be found from the returned value.
                document_id = Guid.NewGuid();
                // The stored file name is derived from the id, so for an id of 3f2a...c1 the name
                // becomes "3f2a...c1.doc", and no file with that name is written to disk.
                filename = $"{document_id}.doc";
                // The as-cast gives null when ActivePerson is not a Person, and reading PersonID
                // then throws before any insert has run.
                personID = (agentInfo.ActivePerson as Person).PersonID;

                //
                //  Insert into clinical document tables
                //
                dbClient.ExecuteNonQuery($@"INSERT INTO patient_documents 
                       (enterprise_id, practice_id, enc_id, person_id, document_id, document_status, document_file, document_desc, file_format, created_by, modified_by)
                VALUES (@enterprise_id, @practice_id, @enc_id, @person_id, @document_id, 'F', @document_file, @document_desc, 'ASC', @created_by, @modified_by)",
                    new SmartParam("@enterprise_id", "00001"),
                    new SmartParam("@practice_id", "0001"),
                    new SmartParam("@enc_id", encounterID),
                    new SmartParam("@person_id", personID),
                    new SmartParam("@document_id", document_id),
                    new SmartParam("@document_file", filename),
                    new SmartParam("@document_desc", description),
                    new SmartParam("@created_by", 0),
                    new SmartParam("@modified_by", 0));

                //
                //  Insert into categories
                //
                dbClient.ExecuteNonQuery($@"INSERT INTO view_history 
                       (enterprise_id, practice_id, view_history_id, enc_id, person_id, cat_id, object_type, object_id, object_desc, enc_timestamp) 
                VALUES (@enterpriseId, @practiceId, @viewHistoryId, @encounterId, @personId, @categoryId, @objectType, @objectId, @objectDescription, @encounterTimeStamp)",
                    new SmartParam("@enterpriseId", "00001"),
                    new SmartParam("@practiceId", "0001"),
                    new SmartParam("@viewHistoryId", Guid.NewGuid()),
                    new SmartParam("@encounterId", encounterID),
                    new SmartParam("@personId", personID),
                    new SmartParam("@categoryId", agentInfo.Lookup.CategoryID("UnitTests")),
                    new SmartParam("@objectType", "D"),
                    new SmartParam("@objectId", document_id),
                    new SmartParam("@objectDescription", description),
                    new SmartParam("@encounterTimeStamp", DateTime.Now));

                //
                //  Insert into binary storage table
                //
                fauxFileInDatabase = new byte[1024];
                // The bytes are random filler that give the binary row non-empty content of a
                // fixed 1024-byte size.
                rnd = new Random();
                rnd.NextBytes(fauxFileInDatabase);

                // binaryid takes the document id, which is the column
                // RemoveDocumentDatabaseEntries later deletes on.
                dbClient.ExecuteNonQuery(@"
                    INSERT INTO binarydatadoc (
                        enterprise_id, 
                        practice_id, 
                        binaryid, 
                        created_by, 
                        modified_by, 
                        binarydata)
                    VALUES (
                        @enterprise_id,
                        @practice_id,
                        @binaryid,
                        @created_by,
                        @modified_by,
                        @binarydata)",
                        new SmartParam("@enterprise_id", "00001"),
                        new SmartParam("@practice_id", "0001"),
                        new SmartParam("@binaryid", document_id),
                        new SmartParam("@created_by", 0),
                        new SmartParam("@modified_by", 0),
                        new SmartParam("@binarydata", fauxFileInDatabase));

                //
                //  Set the new document in the patient's active chart and encounter
                //
                person = agentInfo.ActivePerson as Person;
                // The [0] indexes require at least one chart and one encounter on the active
                // person, and the assignment replaces whatever DocumentCollection that encounter
                // already had.
                docs = new DocumentCollection(agentInfo, document_id);
                person.ChartCollection[0].EncounterCollection[0].DocumentCollection = docs;

                // The return value is computed first, and the database client is disposed as
                // control leaves the using block.
                return document_id;
            }
        }

        /// <summary>
        /// Inserts only a patient_documents row, with the fixed description "DBHelpers 1" and no
        /// document_status, then writes 1024 random bytes to filepath and attaches the new id to
        /// the active person's first encounter. Unlike AddDocumentAndCategories, it writes no
        /// view_history or binarydatadoc rows, so the content exists only as the file on disk.
        /// </summary>
        internal static Guid AddDocumentAndStoreOnDisk(AgentInfo agentInfo, Guid encounterID, string filepath)
        {
            Guid document_id;
            string filename;
            Guid personID;
            byte[] fauxFileInFilesystem;
            Random rnd;
            Person person;
            DocumentCollection docs;

            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                document_id = Guid.NewGuid();
                // Only the name part of the path is recorded, so "C:\store\a.doc" is stored as
                // "a.doc" and the directory does not appear in the row.
                filename = Path.GetFileName(filepath);
                personID = (agentInfo.ActivePerson as Person).PersonID;

                //
                //  Insert into clinical document tables
                //
                dbClient.ExecuteNonQuery(@"
                    INSERT INTO patient_documents (
                        enterprise_id,
                        practice_id, 
                        enc_id, 
                        person_id, 
                        document_id, 
                        document_file, 
                        document_desc, 
                        file_format, 
                        created_by, 
                        modified_by)
                    VALUES (
                        @enterprise_id,
                        @practice_id,
                        @enc_id,
                        @person_id,
                        @document_id,
                        @document_file,
                        @document_desc,
                        'ASC', 
                        @created_by,
                        @modified_by)",
                    new SmartParam("@enterprise_id", "00001"),
                    new SmartParam("@practice_id", "0001"),
                    new SmartParam("@enc_id", encounterID),
                    new SmartParam("@person_id", personID),
                    new SmartParam("@document_id", document_id),
                    new SmartParam("@document_file", filename),
                    new SmartParam("@document_desc", "DBHelpers 1"),
                    new SmartParam("@created_by", 0),
                    new SmartParam("@modified_by", 0));

                //
                //  Should also "save" file
                //
                fauxFileInFilesystem = new byte[1024];
                rnd = new Random();
                rnd.NextBytes(fauxFileInFilesystem);

                // WriteAllBytes creates or overwrites the file; the insert has already run, so if
                // the write throws, for example because the directory is missing, the database row
                // stays behind.
                File.WriteAllBytes(filepath, fauxFileInFilesystem);

                //
                //  Set the new document in the patient's active chart and encounter
                //
                person = agentInfo.ActivePerson as Person;
                // As in AddDocumentAndCategories, this needs a first chart and encounter and
                // replaces that encounter's existing DocumentCollection.
                docs = new DocumentCollection(agentInfo, document_id);
                person.ChartCollection[0].EncounterCollection[0].DocumentCollection = docs;

                return document_id;
            }
        }

        /// <summary>
        ///  Removes passed-in document.
        /// </summary>
        /// <param name="documentId"></param>
        public static void RemoveDocumentDatabaseEntries(Guid documentId)
        {
            // Deletes every row tied to the id from the interface cross-reference, document,
            // document archive and binary tables; a table holding no matching row simply has
            // nothing deleted.
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE FROM intrf_doc_xref WHERE internal_rec_id = @documentId",
                    new SmartParam("@documentId", documentId));
                dbClient.ExecuteNonQuery("DELETE FROM patient_documents WHERE document_id = @documentId",
                    new SmartParam("@documentId", documentId));
                dbClient.ExecuteNonQuery("DELETE FROM patient_documents_archive WHERE document_id = @documentId",
                    new SmartParam("@documentId", documentId));
                dbClient.ExecuteNonQuery("DELETE FROM binarydatadoc WHERE binaryid = @documentId",
                    new SmartParam("@documentId", documentId));
            }
        }

        /// <summary>
        /// Adds a storage location and updates the practice table
        /// </summary>
        /// <param name="agentInfo"></param>
        /// <param name="storageLocation"></param>
        internal static void AddDocumentStorageLocation(AgentInfo agentInfo, string storageLocation)
        {
            // Uses the practice id "0001", the same literal that the insert helpers in this file
            // write.
            AddDocumentStorageLocationForSpecifiedPractice(agentInfo, storageLocation, "0001");
        }

        /// <summary>
        /// Inserts a 'FILE' storage row whose connection_info is the given location, then points
        /// practice_emr.document_storage_id for the practice at it. Each call adds a new storage
        /// row, and the practice always ends up referencing the latest one while earlier rows
        /// remain.
        /// </summary>
        public static void AddDocumentStorageLocationForSpecifiedPractice(AgentInfo agentInfo, string storageLocation, string practiceId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                string sSQL = "INSERT INTO storage(storage_id, description, connection_info, storage_type, create_timestamp, created_by, modify_timestamp, modified_by, product_id, use_impersonation_ind)VALUES(@storage_id, @description, @connection_info, 'FILE', GETDATE(), 1, GETDATE(), 1, 1, 'N')";

                Guid guidStorageID = Guid.NewGuid();
                // The description is Helpers.LastName followed directly by the 36-character Guid
                // text with no separator, which keeps every call's description distinct.
                string sDescription = Helpers.LastName + guidStorageID;

                dbClient.ExecuteNonQuery(sSQL,
                    new SmartParam("@storage_id", guidStorageID),
                    new SmartParam("@description", sDescription),
                    new SmartParam("@connection_info", storageLocation));

                // Update practice_emr
                sSQL = "UPDATE practice_emr SET document_storage_id = @storageID WHERE practice_id = @practiceID";
                // If no practice_emr row has this practice id, the update changes nothing, and the
                // storage row inserted above is left unreferenced.
                dbClient.ExecuteNonQuery(sSQL, new SmartParam("@storageID", guidStorageID), new SmartParam("@practiceID", practiceId));
            }
        }


        /// <summary>
        /// Same steps as AddDocumentStorageLocationForSpecifiedPractice, except the new storage id
        /// goes into image_storage_id and the practice is fixed at "0001".
        /// </summary>
        public static void AddImageStorageLocation(AgentInfo agentInfo, string storageLocation)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                string sSQL = "INSERT INTO storage(storage_id, description, connection_info, storage_type, create_timestamp, created_by, modify_timestamp, modified_by, product_id, use_impersonation_ind)VALUES(@storage_id, @description, @connection_info, 'FILE', GETDATE(), 1, GETDATE(), 1, 1, 'N')";

                Guid guidStorageID = Guid.NewGuid();
                string sDescription = Helpers.LastName + guidStorageID;

                dbClient.ExecuteNonQuery(sSQL,
                    new SmartParam("@storage_id", guidStorageID),
                    new SmartParam("@description", sDescription),
                    new SmartParam("@connection_info", storageLocation));

                // Update practice_emr
                sSQL = "UPDATE practice_emr SET image_storage_id = @storageID WHERE practice_id = @practiceID";
                dbClient.ExecuteNonQuery(sSQL, new SmartParam("@storageID", guidStorageID), new SmartParam("@practiceID", "0001"));
            }
        }

        ///<summary>
        ///Retrieves the keep and drop person IDs of the most recent person merge in the person_merge_log table.
        ///Both IDs are reset to Guid.Empty before the lookup.
        ///Helper function.
        ///</summary>
        ///<param name="agentInfo"></param>
        ///<param name="keepPersonID"></param>
        ///<param name="dropPersonID"></param>
        public static void GetPatientMergeIDs(AgentInfo agentInfo, ref Guid keepPersonID, ref Guid dropPersonID)
        {
            keepPersonID = Guid.Empty;
            dropPersonID = Guid.Empty;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // Descending create_timestamp puts the newest row first, and only rows logged for
                // the "person" table qualify, which includes the rows written by
                // AddPatientMergeRowAndReturnId.
                string sSQL = "select keep_person_id, drop_person_id from person_merge_log where table_name=@tableName order by create_timestamp desc";
                SmartDataTable sdtResult = new SmartDataTable(sSQL, dbClient, new SmartParam("@tableName", "person"));

                // Only row 0 is read, so when several merges are logged the older rows are
                // ignored.
                keepPersonID = sdtResult[0]["keep_person_id"].GetSysGuid();
                dropPersonID = sdtResult[0]["drop_person_id"].GetSysGuid();
            }
        }

        ///<summary>
        ///Adds in an arbitrary row to the person_merge_log table, with the minimum requirement fields supplied.
        ///Arbitrary valid values are used.
        ///</summary>
        ///<returns>The generated primary key of the row.</returns>
        ///<remarks>Fields supplied in query: person_merge_log_id, merge_session_id, scoping_level, merge_type ('E'), 
        ///table_name, column_name, enterprise_id, association_id, practice_id, keep_person_id, drop_person_id,
        ///sql_trans_type, rows_affected, notes, created_by, modified_by.
        ///</remarks>
        public static Guid AddPatientMergeRowAndReturnId()
        {
            // The key is generated here rather than by the database so that it can be returned for
            // a later DeletePatientMergeRowWithId call.
            Guid primaryKey = Guid.NewGuid();
            string strSQL = "INSERT INTO person_merge_log (person_merge_log_id, merge_session_id, scoping_level, ";
            strSQL += "merge_type, table_name, column_name, enterprise_id, association_id, practice_id, ";
            strSQL += "keep_person_id, drop_person_id, sql_trans_type, rows_affected, notes, created_by, ";
            strSQL += "modified_by) ";
            strSQL += "VALUES (@personMergeLogId, @mergeSessionId, @scopingLevel, @mergeType, @tableName, ";
            strSQL += "@columnName, @enterpriseId, @associationId, @practiceId, @keepPersonId, @dropPersonId, ";
            strSQL += "@sqlTransType, @rowsAffected, @notes, @createdBy, @modifiedBy)";

            List<SmartParam> lstParams = new List<SmartParam>();
            lstParams.Add(new SmartParam("@personMergeLogId", primaryKey));
            lstParams.Add(new SmartParam("@mergeSessionId", Guid.NewGuid()));
            lstParams.Add(new SmartParam("@scopingLevel", 1));  //THIS IS A BITFLAG: 1 is Enterprise, 2 is Practice
            lstParams.Add(new SmartParam("@mergeType", "E"));   //E = enterprise, P = practice
            lstParams.Add(new SmartParam("@tableName", "person"));
            lstParams.Add(new SmartParam("@columnName", "person_id"));
            lstParams.Add(new SmartParam("@enterpriseId", "00001"));
            lstParams.Add(new SmartParam("@associationId", 0));
            lstParams.Add(new SmartParam("@practiceId", "0001"));
            // Both person ids are fixed strings, so every call logs the same keep/drop pair, and
            // GetPatientMergeIDs returns this pair when this row is the newest "person" entry.
            lstParams.Add(new SmartParam("@keepPersonId", "9F5675FD-CD85-4349-BADB-72129FD72870"));
            lstParams.Add(new SmartParam("@dropPersonId", "4ED79CA2-0732-4226-830E-FEAEE7CB1081"));
            // "D" is written with rowsAffected 1, so the row describes a single deleted record.
            lstParams.Add(new SmartParam("@sqlTransType", "D"));    //U = update, D = delete
            lstParams.Add(new SmartParam("@rowsAffected", 1));
            // The notes text is fixed sample data and is written unchanged on every call.
            lstParams.Add(new SmartParam("@notes", "testserver.example, MergeTest1, ssn=999999999, birthdate=19500101, sex=M, address=100 Sample Street Sampletown, ST  00000, home phone=5550100000, person_nbr=[13630714], other_id_number=[13630714]"));
            lstParams.Add(new SmartParam("@createdBy", 0));
            lstParams.Add(new SmartParam("@modifiedBy", 0));

            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The list is turned into an array because ExecuteNonQuery takes the parameters as
                // an array.
                dbClient.ExecuteNonQuery(strSQL, lstParams.ToArray());
            }

            return primaryKey;
        }

        ///<summary>
        ///Removes a row from the person_merge_log table by the primary key.
        ///
        ///If enterprise-level settings are being used, then there is no way to independently determine a specific row
        ///to revert or affect.
        ///
        ///This is designed to remove a transaction after the transaction has been rolled back through the web service, leaving
        ///no trace in the DB to explain the operation.
        ///</summary>
        ///<param name="patientMergeId">Primary key for the row in the person_merge_log table to remove.</param>
        ///<remarks>This function does no checking to see if non-existent rows were marked for deletion etc.</remarks>
        public static void DeletePatientMergeRowWithId(Guid patientMergeId)
        {
            // Matches on the primary key alone, so at most the single row with that id is removed.
            string strSQL = "delete from person_merge_log where person_merge_log_id = @personMergeId";
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(strSQL, new SmartParam("@personMergeId", patientMergeId));
            }
        }

        /// <summary>
        /// Resolves the employer id from employer_mstr by exact name, then deletes the interface
        /// cross-reference row before the master row, both keyed by that id.
        /// </summary>
        public static void DeleteEmployerGuarantor(string employerName)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                Guid externalEmployerID = dbClient.ExecuteSmartValue("select employer_id from employer_mstr where name=@employerName",
                    new SmartParam("@employerName", employerName)).GetSysGuid();
                dbClient.ExecuteNonQuery("DELETE FROM intrf_employer_mstr WHERE internal_rec_id=@employerID", new SmartParam("@employerID", externalEmployerID));
                dbClient.ExecuteNonQuery("DELETE FROM employer_mstr WHERE employer_id=@employerID", new SmartParam("@employerID", externalEmployerID));
            }
        }

        /// <summary>
        /// Resolves the provider id by exact first and last name, then removes its interface
        /// cross-reference row and its provider_mstr row.
        /// </summary>
        public static void DeleteProvider(string lastName, string firstName)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // Both names must match exactly; the same lookup is repeated in getProviderId.
                Guid ProviderId = dbClient.ExecuteSmartValue("select provider_id from provider_mstr where first_name=@firstName and last_name=@lastName",
                    new SmartParam("@firstName", firstName),
                    new SmartParam("@lastName", lastName)).GetSysGuid();
                dbClient.ExecuteNonQuery("DELETE FROM intrf_provider_mstr WHERE internal_rec_id=@ProviderID", new SmartParam("@ProviderID", ProviderId));
                dbClient.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id=@ProviderID", new SmartParam("@ProviderID", ProviderId));
            }
        }
        /// <summary>
        /// Runs the same lookup as DeleteProvider but only returns the id, which lets a test
        /// inspect a provider before removing it.
        /// </summary>
        public static Guid getProviderId(string lastName, string firstName)
        {
            Guid ProviderId;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                ProviderId = dbClient.ExecuteSmartValue("select provider_id from provider_mstr where first_name=@firstName and last_name=@lastName",
                    new SmartParam("@firstName", firstName),
                    new SmartParam("@lastName", lastName)).GetSysGuid();
            }

            return ProviderId;
        }

        /// <summary>
        /// Finds the payer through its interface cross-reference row, matching the external id
        /// together with external_system_id '2210', then deletes the cross-reference and the
        /// payer_mstr row.
        /// </summary>
        public static void DeletePayer(string externalID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The payer id comes from intrf_payer_mstr rather than payer_mstr, so a payer with
                // no such cross-reference row is not found by this lookup.
                Guid payerId = dbClient.ExecuteSmartValue("select internal_rec_id from intrf_payer_mstr where external_rec_id=@externalID and external_system_id='2210'",
                    new SmartParam("@externalID", externalID)).GetSysGuid();
                dbClient.ExecuteNonQuery("DELETE FROM intrf_payer_mstr WHERE internal_rec_id=@PayerID", new SmartParam("@PayerID", payerId));
                dbClient.ExecuteNonQuery("DELETE FROM payer_mstr WHERE payer_id=@PayerID", new SmartParam("@PayerID", payerId));
            }
        }

        /// <summary>
        /// Removes all payer links for the person in one statement, whatever their number.
        /// </summary>
        public static void DeletePersonPayerRecords(Guid personId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE FROM person_payer WHERE person_id=@personId", new SmartParam("@personId", personId));
            }
        }

        /// <summary>
        /// Queues a Patient cross-reference between the internal person id and the external id,
        /// then commits the queued jobs on a client from agentInfo; AddJob has to run before
        /// CommitJobs for the job to be written.
        /// </summary>
        public static void UpdatePersonXref(AgentInfo agentInfo, Guid personID, string externalID)
        {
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personID), externalID, CrossReferenceManager.CrossReferenceType.Patient);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }
        }

        public static void SetPracticeMiscDeleteInd(char cDeleteInd)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The flag is normalized so only 'Y' or 'N' reaches the column: 'y' and 'Y' become
                // 'Y', and any other character, for example 'x', becomes 'N'.
                dbClient.ExecuteNonQuery("UPDATE practice_misc SET delete_ind = @delete_ind WHERE practice_id = @practice_id ",
                    new SmartParam("@delete_ind", char.ToUpper(cDeleteInd) == 'Y' ? 'Y' : 'N'),
                    new SmartParam("@practice_id", "0001"));
            }
        }

        /// <summary>
        /// Loads the encounter, creates a new image in its ImageCollection with the contents of the
        /// test JPEG, a file name built from the image's own id and no categories, commits it and
        /// returns that image id.
        /// </summary>
        public static Guid AddJpegImage(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            Guid imageID = Guid.Empty;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The path is relative to the working directory, so TestFiles\\GalraNo.jpg must
                // be copied beside the test run or this throws before anything is written.
                byte[] imageContent = File.ReadAllBytes(@"TestFiles\GalraNo.jpg");
                // The encounter is reloaded by id, and encounterCol[0] below assumes the lookup
                // found it.
                EncounterCollection encounterCol = new EncounterCollection(agentInfo, encounterID, false);
                ImageCollection imgCol = new ImageCollection(agentInfo, encounterCol[0]);
                Image img = imgCol.New();
                // ImageFile is built from the same ImageID that the method returns, so a test can
                // derive the file name from the returned value.
                img.ImageFile = string.Format("{0}.jpg", img.ImageID.ToString());
                img.OrigImageFile = @"TestFiles\GalraNo.jpg";
                img.ImageDescription = "UnitTests_JPEG_Document";
                img.Content = imageContent;
                img.Categories = new List<Guid>();
                imgCol.AddToCollection(img);
                // Commit writes the image through the helper's client; before this call the image
                // exists only in the in-memory collection.
                imgCol.Commit(dbClient);

                imageID = img.ImageID;
            }

            return imageID;
        }

        /// <summary>
        /// Builds an "advance_directives" template for the encounter with every directive checkbox
        /// and both ADR flags set to 1, CPR "Y" and a fixed family verifier, then commits it. The
        /// practice id comes from agentInfo.Options instead of the "0001" literal used elsewhere in
        /// this file.
        /// </summary>
        public static void AddAdvanceDirectives(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                EncounterCollection colEncounter = new EncounterCollection(agentInfo, encounterID, false);
                TemplateCollection colTemplate = new TemplateCollection(agentInfo, colEncounter[0]);
                Template template = colTemplate.New("advance_directives");
                template["enterprise_id"] = "00001";
                template["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                template["created_by"] = 0;
                template["modified_by"] = 0;
                template["person_id"] = new NGValue(personID).GetSysGuid();
                template["enc_id"] = new NGValue(encounterID).GetSysGuid();
                template["ADR_DNR"] = 1;
                template["ADR_life_support"] = 1;
                template["chk_antibiotics"] = 1;
                template["chk_intubation"] = 1;
                template["chk_ivfluid_support"] = 1;
                template["chk_tube_feed"] = 1;
                template["chk_other_directive"] = 1;
                // The directive date is the encounter's timestamp formatted as
                // month/day/four-digit year, so it always agrees with the encounter it is attached
                // to.
                template["txt_directive_date"] = colEncounter[0].EncTimestamp.ToString("MM/dd/yyyy");
                template["opt_CPR_N_Y"] = "Y";
                template["txt_family_member_name"] = "VerifierFirstName";
                template["txt_family_member_last_name"] = "VerifierLastName";
                template["txt_family_member_prefix"] = "Mrs.";
                colTemplate.AddToCollection(template);
                colTemplate.Commit(dbClient);
            }
        }

        /// <summary>
        /// Builds the same template as AddAdvanceDirectives with a different value set, so a test
        /// can tell the two apart. ADR_DNR and ADR_life_support are left unset, intubation and tube
        /// feeding are 0, and a file location name is added.
        /// </summary>
        public static void AddAdvanceDirectives2(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                EncounterCollection colEncounter = new EncounterCollection(agentInfo, encounterID, false);
                TemplateCollection colTemplate = new TemplateCollection(agentInfo, colEncounter[0]);
                Template template = colTemplate.New("advance_directives");
                template["enterprise_id"] = "00001";
                template["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                template["created_by"] = 0;
                template["modified_by"] = 0;
                template["person_id"] = new NGValue(personID).GetSysGuid();
                template["enc_id"] = new NGValue(encounterID).GetSysGuid();
                template["chk_antibiotics"] = 1;
                template["chk_intubation"] = 0;
                template["chk_ivfluid_support"] = 1;
                template["chk_tube_feed"] = 0;
                template["chk_other_directive"] = 1;
                template["txt_directive_date"] = colEncounter[0].EncTimestamp.ToString("MM/dd/yyyy");
                // txt_file_location_name is set through SetOptionalProperty with a SmartValue
                // rather than through the indexer used for the other fields.
                template.SetOptionalProperty("txt_file_location_name", new SmartValue("AdvanceDirectives.DB3A6FB3-EB2F-461A-96E9-060A72672D32.pdf"));
                template["opt_CPR_N_Y"] = "Y";
                template["txt_family_member_name"] = "VerifierFirstName";
                template["txt_family_member_last_name"] = "VerifierLastName";
                template["txt_family_member_prefix"] = "Mrs.";
                colTemplate.AddToCollection(template);
                colTemplate.Commit(dbClient);
            }
        }

        /// <summary>
        /// Queues a HieDocument cross-reference between the internal and external ids and commits
        /// it on a client from agentInfo; RemoveHieDocumentXref deletes it again by the external
        /// id.
        /// </summary>
        public static void AddHieDocumentXref(AgentInfo agentInfo, Guid internalId, string externalId)
        {
            agentInfo.CrossReferenceManager.AddJob(new NGValue(internalId), externalId, CrossReferenceManager.CrossReferenceType.HieDocument);

            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
        }

        /// <summary>
        /// Deletes by external id, so every cross-reference row carrying that external id is
        /// removed.
        /// </summary>
        public static void RemoveHieDocumentXref(AgentInfo agentInfo, string externalId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE from intrf_hie_document_xref WHERE external_rec_id = @externalID",
                    new SmartParam("@externalID", externalId));
            }
        }

        /// <summary>
        /// Removes the hie_document row only; any cross-reference pointing at it has to be removed
        /// separately.
        /// </summary>
        public static void RemoveHieDocument(AgentInfo agentInfo, Guid documentId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE from hie_document WHERE document_id = @documentID",
                    new SmartParam("@documentID", documentId));
            }
        }

        /// <summary>
        /// Looks up the internal document id from the cross-reference before deleting anything,
        /// because the cross-reference row holds the only link between the external id and the
        /// document. Deleting the cross-reference first would leave no way to find the document
        /// row.
        /// </summary>
        public static void RemoveHieDocumentAndXref(AgentInfo agentInfo, string xrefId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                Guid internalId = dbClient.ExecuteSmartValue("SELECT internal_rec_id FROM intrf_hie_document_xref WHERE external_rec_id = @externalID",
                    new SmartParam("@externalID", xrefId)).GetSysGuid();
                dbClient.ExecuteNonQuery("DELETE from hie_document WHERE document_id = @documentID",
                    new SmartParam("@documentID", internalId));
                // RemoveHieDocumentXref opens its own second client while this one is still open.
                RemoveHieDocumentXref(agentInfo, xrefId);
            }
        }

        /// <summary>
        /// Matches stylesheets on their location value, so every hie_xsl row with that location is
        /// removed.
        /// </summary>
        public static void RemoveHieStylesheet(AgentInfo agentInfo, string location)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE from hie_xsl WHERE location = @location",
                    new SmartParam("@location", location));
            }
        }

        #endregion Clinical Document Create and Delete Functions

        #region Test Values Retrival Functions

        /// <summary>
        /// Returns the id of the master list item whose type and description both match exactly.
        /// </summary>
        internal static Guid GetMstrListsID(string codeType, string description)
        {
            Guid id = Guid.Empty;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                id = dbClient.ExecuteSmartValue("SELECT mstr_list_item_id FROM mstr_lists WHERE mstr_list_type = @codeType AND mstr_list_item_desc = @description",
                    new SmartParam("@codeType", codeType),
                    new SmartParam("@description", description)).GetSysGuid();
            }

            return id;
        }

        /// <summary>
        /// Maps the external patient id to a person through person_external_xref with
        /// external_system_id "2210", then counts that person's person_payer rows.
        /// </summary>
        internal static int GetPersonPayerCount(string externalID)
        {
            Guid id;
            int retVal;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                id = dbClient.ExecuteSmartValue("SELECT person_id FROM person_external_xref WHERE external_id = @external_id AND external_system_id = @external_system_id",
                    new SmartParam("@external_id", externalID),
                    new SmartParam("@external_system_id", "2210")).GetSysGuid();

                // If no cross-reference matched, the count is taken for whatever id the first
                // lookup produced.
                retVal = dbClient.ExecuteSmartValue("SELECT count(*) FROM person_payer WHERE person_id = @person_id ",
                           new SmartParam("@person_id", id)).GetInt32();
            }

            return retVal;
        }

        /// <summary>
        /// Returns policy number, deductible and copay for every person whose first name matches,
        /// so two patients sharing a first name contribute rows together.
        /// </summary>
        internal static SmartDataTable GetPersonPayerPolicyInfo(string FirstName)
        {
            SmartDataTable sdt;

            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                sdt = new SmartDataTable("select policy_nbr,deductible_amt,copay_amt from person_payer where person_id " +
                    "in (select person_id from person where first_name = @personFName) ", dbClient, new SmartParam("@personFName", FirstName));
            }

            return sdt;
        }

        /// <summary>
        /// Reads patient_policy_nbr for the dependent and returns it as text through ToString.
        /// </summary>
        internal static string GetPersonPayerPolNbrPatInfo(Guid dependentPersonId)
        {
            string patientPayerInfo;

            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                patientPayerInfo = dbClient.ExecuteSmartValue("select patient_policy_nbr from person_payers_pat_pol_nbrs where person_id = @person_id ",
                           new SmartParam("@person_id", dependentPersonId)).ToString();
            }

            return patientPayerInfo;
        }

        /// <summary>
        /// Performs the same two-step count as GetPersonPayerCount with the external id fixed to
        /// "test2fri2", so it equals GetPersonPayerCount("test2fri2").
        /// </summary>
        internal static int GetPersonPayerIN1Count()
        {
            Guid id;
            int retVal;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                id = dbClient.ExecuteSmartValue("SELECT person_id FROM person_external_xref WHERE external_id = @external_id AND external_system_id = @external_system_id",
                    new SmartParam("@external_id", "test2fri2"),
                    new SmartParam("@external_system_id", "2210")).GetSysGuid();

                retVal = dbClient.ExecuteSmartValue("SELECT count(*) FROM person_payer WHERE person_id = @person_id ",
                           new SmartParam("@person_id", id)).GetInt32();
            }

            return retVal;
        }

        #endregion Test Values Retrival Functions
    }
}
