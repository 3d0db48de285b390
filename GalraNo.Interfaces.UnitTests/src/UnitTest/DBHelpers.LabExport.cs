#region "File Information"

//****************************************************************************************************
//File Name:        DBHelpers.cs
//Description:      This is a dummy class that has helper methods to add required test data
//Date of Creation: 8 May-2012
//****************************************************************************************************

#endregion

#region "Namespace Reference"

using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Lab.BLL;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;
using GalraNo.EMR.Lab.Common.BusinessEntity.Results;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

#endregion
namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// This class has helper methods to add tests for the unit tests for the LabExportManager
    /// </summary>
    public partial class DBHelpers
    {
        ///***************************************************************************************
        /// <summary>
        /// This method adds diagnosis to order
        /// </summary>
        /// <param name="agentInfo"> agentInfo </param>
        /// <param name="orderNum"> Order Number</param>
        /// <param name="enc"> Encounter Number</param>
        ///***************************************************************************************
        public static void AddLabOrderDiagnosisWithI9CodeAndIcdMap(AgentInfo agentInfo, Guid orderNum, Encounter enc)
        {
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                // The WHERE 1=2 filter is false for every row, so the query returns no data and
                // only the column layout of lab_nor. NewRow then builds a blank row from that
                // layout, which serves as the parent test record the diagnosis collection needs in
                // its constructor.
                SmartDataTable sdt = new SmartDataTable("SELECT * FROM lab_nor WHERE 1=2", db);
                LabOrderTests labOrderTestRecord = new LabOrderTests(agentInfo, sdt.NewRow());
                LabOrderDiagnosisCollection labOrderDiagnosisCollection = new LabOrderDiagnosisCollection(agentInfo, labOrderTestRecord);
                LabOrderDiagnosis labOrderDiagnosis;

                // New creates a diagnosis bound to this collection, but it joins the collection
                // only through AddToCollection and is stored only when Commit runs.
                labOrderDiagnosis = labOrderDiagnosisCollection.New();
                // The value "365.1" is the ICD9 code that the first two enc_icd_mapping rows below
                // use, so this order diagnosis has two mapped ICD10 counterparts in the same
                // encounter.
                labOrderDiagnosis.DiagnosisCodeId = "365.1";
                // The same fixed library GUID is used for every diagnosis created by both helpers
                // in this file.
                labOrderDiagnosis.DiagnosisCodeLibraryId = new Guid("7193C8FC-6D05-4BF0-933D-083B09680C7B");
                labOrderDiagnosis.OrderNum = orderNum;
                // CreatedBy and ModifiedBy take a fixed value here, while the mapping rows below
                // take agentInfo.UserID, so the audit columns of the two tables can differ.
                labOrderDiagnosis.CreatedBy = -101;
                labOrderDiagnosis.ModifiedBy = -101;
                // A fresh GUID on each call lets the helper run repeatedly for the same order
                // without reusing a diagnosis key.
                labOrderDiagnosis.UniqueDiagnosisNumber = Guid.NewGuid();
                labOrderDiagnosisCollection.AddToCollection(labOrderDiagnosis);
                // Commit writes through the method's own client, so the diagnosis row is stored
                // before any mapping row is inserted.
                labOrderDiagnosisCollection.Commit(db);

                // GetDate() and NewId() are evaluated by SQL Server, so each insert gets
                // database-side timestamps and its own new uniq_id. This row and the next share
                // ICD9 365.1 with different ICD10 codes, which gives a one-to-many mapping for the
                // order's diagnosis code.
                db.ExecuteNonQuery("INSERT INTO enc_icd_mapping (enc_id, ICD9, ICD9_Description, ICD10, ICD10_Description, created_by, create_timestamp, modified_by, modify_timestamp, uniq_id ) " +
                        "VALUES (@encounterId, @icd9code, @icd9desc, @icd10code, @icd10desc, @createdBy, GetDate(), @modifiedBy, GetDate(), NewId())",

                        new SmartParam("@encounterId", enc.EncId),
                        new SmartParam("@icd9code", "365.1"),
                        new SmartParam("@icd9desc", "OPEN-ANGLE GLAUCOMA"),
                        new SmartParam("@icd10code", "H40.10X0"),
                        new SmartParam("@icd10desc", "Unspecified open-angle glaucoma, stage unspecified"),
                        new SmartParam("@createdBy", agentInfo.UserID),
                        new SmartParam("@modifiedBy", agentInfo.UserID));

                // Same enc_id and ICD9 as the row above, with ICD10 H40.11X1 instead of H40.10X0.
                // Nothing checks for existing rows, so each call adds these mappings again.
                db.ExecuteNonQuery("INSERT INTO enc_icd_mapping (enc_id, ICD9, ICD9_Description, ICD10, ICD10_Description, created_by, create_timestamp, modified_by, modify_timestamp, uniq_id ) " +
                      "VALUES (@encounterId, @icd9code, @icd9desc, @icd10code, @icd10desc, @createdBy, GetDate(), @modifiedBy, GetDate(), NewId())",

                        new SmartParam("@encounterId", enc.EncId),
                        new SmartParam("@icd9code", "365.1"),
                        new SmartParam("@icd9desc", "OPEN-ANGLE GLAUCOMA"),
                        new SmartParam("@icd10code", "H40.11X1"),
                        new SmartParam("@icd10desc", "Primary open-angle glaucoma, mild stage"),
                        new SmartParam("@createdBy", agentInfo.UserID),
                        new SmartParam("@modifiedBy", agentInfo.UserID));

                // This third row maps ICD9 197.8, a code not placed on the order above, so the
                // encounter also holds a mapping with no matching order diagnosis.
                db.ExecuteNonQuery("INSERT INTO enc_icd_mapping (enc_id, ICD9, ICD9_Description, ICD10, ICD10_Description, created_by, create_timestamp, modified_by, modify_timestamp, uniq_id ) " +
                      "VALUES (@encounterId, @icd9code, @icd9desc, @icd10code, @icd10desc, @createdBy, GetDate(), @modifiedBy, GetDate(), NewId())",

                        new SmartParam("@encounterId", enc.EncId),
                        new SmartParam("@icd9code", "197.8"),
                        new SmartParam("@icd9desc", "SEC MAL NEO GI NEC"),
                        new SmartParam("@icd10code", "C78.5"),
                        new SmartParam("@icd10desc", "Secondary malignant neoplasm of large intestine and rectum"),
                        new SmartParam("@createdBy", agentInfo.UserID),
                        new SmartParam("@modifiedBy", agentInfo.UserID));
            }
        }

        ///***************************************************************************************
        /// <summary>
        /// This method adds diagnosis to order
        /// </summary>
        /// <param name="agentInfo"> agentInfo </param>
        /// <param name="orderNum"> Order Number</param>
        /// <param name="enc"> Encounter Number</param>
        ///***************************************************************************************
        public static void AddLabOrderDiagnosisWithI10CodeAndIcdMap(AgentInfo agentInfo, Guid orderNum, Encounter enc)
        {
            // As in the ICD9 helper, one client serves every write, and the using block disposes
            // it when the method leaves, including on an exception.
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                // Again a query that matches no row, used only for the lab_nor column layout to
                // build a blank parent record.
                SmartDataTable sdt = new SmartDataTable("SELECT * FROM lab_nor WHERE 1=2", db);
                LabOrderTests labOrderTestRecord = new LabOrderTests(agentInfo, sdt.NewRow());
                LabOrderDiagnosisCollection labOrderDiagnosisCollection = new LabOrderDiagnosisCollection(agentInfo, labOrderTestRecord);
                LabOrderDiagnosis labOrderDiagnosis;
                labOrderDiagnosis = labOrderDiagnosisCollection.New();
                // The first diagnosis carries "GZ54ZZZ", the value that the mapping row below
                // stores in its ICD10 column.
                labOrderDiagnosis.DiagnosisCodeId = "GZ54ZZZ";
                labOrderDiagnosis.DiagnosisCodeLibraryId = new Guid("7193C8FC-6D05-4BF0-933D-083B09680C7B");
                labOrderDiagnosis.OrderNum = orderNum;
                labOrderDiagnosis.CreatedBy = -101;
                labOrderDiagnosis.ModifiedBy = -101;
                labOrderDiagnosis.UniqueDiagnosisNumber = Guid.NewGuid();
                labOrderDiagnosisCollection.AddToCollection(labOrderDiagnosis);
                // This first Commit runs before the second diagnosis is created, so the same
                // collection is committed twice within one method.
                labOrderDiagnosisCollection.Commit(db);
                LabOrderDiagnosis labOrderDiagnosis2;
                // New is called on the same collection, so the second diagnosis joins the one
                // already committed. After AddToCollection the collection holds both "GZ54ZZZ" and
                // "94.3".
                labOrderDiagnosis2 = labOrderDiagnosisCollection.New();
                // "94.3" is the value the mapping row below stores in its ICD9 column, so the two
                // order diagnoses sit on opposite sides of one mapping row.
                labOrderDiagnosis2.DiagnosisCodeId = "94.3";
                labOrderDiagnosis2.DiagnosisCodeLibraryId = new Guid("7193C8FC-6D05-4BF0-933D-083B09680C7B");
                labOrderDiagnosis2.OrderNum = orderNum;
                labOrderDiagnosis2.CreatedBy = -101;
                labOrderDiagnosis2.ModifiedBy = -101;
                labOrderDiagnosis2.UniqueDiagnosisNumber = Guid.NewGuid();
                labOrderDiagnosisCollection.AddToCollection(labOrderDiagnosis2);
                // The second Commit uses the same client as the first and stores the entry added
                // since then.
                labOrderDiagnosisCollection.Commit(db);

                // One mapping row links ICD9 94.3 to ICD10 GZ54ZZZ for the given encounter, with
                // timestamps and uniq_id filled on the server.
                db.ExecuteNonQuery("INSERT INTO enc_icd_mapping (enc_id, ICD9, ICD9_Description, ICD10, ICD10_Description, created_by, create_timestamp, modified_by, modify_timestamp, uniq_id ) " +
                      "VALUES (@encounterId, @icd9code, @icd9desc, @icd10code, @icd10desc, @createdBy, GetDate(), @modifiedBy, GetDate(), NewId())",

                        new SmartParam("@encounterId", enc.EncId),
                        new SmartParam("@icd9code", "94.3"),
                        new SmartParam("@icd9desc", "INDIVIDUAL PSYCHOTHERAPY"),
                        new SmartParam("@icd10code", "GZ54ZZZ"),
                        new SmartParam("@icd10desc", "Individual Psychotherapy, Psychoanalysis"),
                        new SmartParam("@createdBy", agentInfo.UserID),
                        new SmartParam("@modifiedBy", agentInfo.UserID));
            }
        }


        ///***************************************************************************************
        /// <summary>
        /// This method adds a basic lab order for the given person and encounter
        /// </summary>
        /// <param name="personId">Person ID</param>
        /// <param name="enc">Encounter</param>
        /// <param name="withResults">Not used</param>
        /// <param name="customLabId">Pass in a lab id in order to use a different lab</param>
        /// <param name="signOff">If true, mark the order as signed off</param>
        ///***************************************************************************************
        public static LabOrder addLabOrder(AgentInfo agentInfo, Guid personId, Encounter enc, bool withResults, string customLabId, bool signOff)
        {
            // The order commit and the insurance setup below share this client. Returning from
            // inside the using block still disposes it.
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                // The collection is built for the given encounter, so the new order is tied to
                // enc.
                LabOrderCollection labOrders = new LabOrderCollection(agentInfo, enc);
                LabOrder order;

                // Add an order
                order = labOrders.New();
                // ProviderId is class-level state read here, so every order made by this helper
                // uses the same provider.
                order.OrderingProviderID = ProviderId;
                // When customLabId is null or empty, the agent's ExternalSystemID is used instead.
                // For example, customLabId "" with ExternalSystemID "12" gives LabId 12, and
                // customLabId "7" gives 7. Whichever text is chosen must parse as an int, or
                // Convert.ToInt32 throws a FormatException.
                order.LabId = Convert.ToInt32(String.IsNullOrEmpty(customLabId) ? agentInfo.ExternalSystemID : customLabId);
                // TestLocation comes from the shared Helpers state, not from the arguments.
                order.TestLocation = Helpers.TestLocation;
                order.BillingType = BillingType.Normal;
                order.OrderPriority = OrderPriority.Routine;
                order.SpecimenActionCode = SpecimenAction.Normal;
                // (char)0x16 is a non-printable control character, so ClinicalInfo carries one
                // embedded in ordinary text.
                order.ClinicalInfo = "Clinical info for order with hex character " + ((char)0x16).ToString() + " behind you";
                order.TestStatus = "Pending";
                // If signOff is true, the order is marked Observed with SignOffUserId 0. If it is
                // false, OrderStatus stays None and SignOffUserId is not set here.
                if (signOff)
                {
                    order.OrderStatus = OrderStatus.Observed;
                    order.SignOffUserId = 0;
                }
                else
                    order.OrderStatus = OrderStatus.None;
                order.OrderControl = OrderControl.New;
                order.AbnCode = ABNCode.Pending;
                // The cancel reason mixes "\n" and "\n\r" breaks and runs past 36 characters, as
                // its own text states.
                order.CancelReason = "Cancelled for testing \n and longer than \n\r 36 characters.";
                // The comment is exactly 80 digits, the run 1 to 0 repeated eight times, so its
                // length is known.
                order.OrderComment = "12345678901234567890123456789012345678901234567890123456789012345678901234567890";
                // GeneralComment holds two lines split by a "\r\n" break.
                order.GeneralComment = "Line 1\r\nLine2";
                // The patient comment is long and holds the same 0x16 control character as
                // ClinicalInfo.
                order.PatientComment = "A long patient comment that should be broken up into multiple NTE segments" +
                                        "(and it has hex character too " + ((char)0x16).ToString() +
                                        ").  It's going and going and going and going and going..." ;
                labOrders.AddToCollection(order);
                // The order is committed before any insurance work. The insurance steps read
                // order.PersonId and order.EncounterId, and lab_order_ins receives
                // order.OrderNumber.
                labOrders.Commit(db);

                // AddPerson creates a separate person on each call, and that person becomes the
                // insured party. The patient is the order's own PersonId.
                Guid insuredPersonID = AddPerson(agentInfo, Helpers.LastName, "InsuranceHolder");

                // Passing db makes the insurance checks and inserts run on the same client as the
                // order commit.
                CustomizeInsuranceForLabOrder(agentInfo, db, insuredPersonID, order);
                // Helpers.LabUfoNum is shared static state, so each call overwrites it with the
                // newest order's UFONumber, and only the last one can be read back.
                Helpers.LabUfoNum = order.GalraNoOrder.UFONumber;

                // The using block disposes db as this return leaves it. The returned order object
                // remains available in memory.
                return order;
            }
        }
        /// <summary>
        /// Returns a smart data with ng and lna external ids
        /// </summary>
        /// <param name="agentInfo">Agent Info Object</param>
        /// <param name="LabId">Lab Order Lab Id</param>
        /// <returns> returns smart Data with ng and lna external ids</returns>
        public static SmartDataTable GetLabOrderNgTestNumber(AgentInfo agentInfo, Guid LabId)
        {
            // Despite its name, LabId is matched against lab_order_tests.order_num, so the caller
            // passes an order number. The join on guid_id = order_test_id yields one
            // int_id/guid_id pair per cross-referenced test of that order, and an empty table when
            // none exist.
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                // The caller receives the table undisposed and is responsible for disposing it.
                SmartDataTable sdt = new SmartDataTable(
                    @"select int_id,guid_id from intrf_lab_order_tests_g_xref xref inner join lab_order_tests labs on xref.guid_id = labs.order_test_id where labs.order_num = @LabId",
                    db,
                    new SmartParam("@LabId", LabId));
                return sdt;
            }
        }
        ///***************************************************************************************
        /// <summary>
        /// This method verifies that the insurance was added.  In case the insurance was not added,
        /// it adds the insurance.
        /// </summary>
        /// <param name="db">database client</param>
        /// <param name="insuredPersonID">Insured person ID</param>
        /// <param name="encounterId">Encounter ID</param>
        ///***************************************************************************************
        private static void VerifyInsuranceWasAdded(AgentInfo agentInfo, DatabaseClient db, Guid insuredPersonID, Guid encounterId)
        {
            // The payer GUID is fixed and matches the one in CustomizeInsuranceForLabOrder. The
            // two must stay equal, because that method's lookup reads the row this method checks
            // for.
            Guid payerID = new Guid("3D9B8205-22F3-477C-96C7-B27B9C28B0C9");

            // The query filters only on payer and def_cob = 1, not on person, so a default row for
            // this payer held by any person counts as present.
            using (SmartDataTable smartDataTable = new SmartDataTable(
                    @"SELECT person_payer_id FROM person_payer WHERE payer_id = @payerID AND def_cob = 1",
                    db,
                    new SmartParam("@payerID", payerID)))
            {
            // AddInsurance runs only when no such row exists, for the insured person and the given
            // encounter. Otherwise nothing is written.
            if (smartDataTable.Count < 1)
                AddInsurance(agentInfo, insuredPersonID, encounterId);
            }
        }

        ///***************************************************************************************
        /// <summary>
        /// This method customizes the insurance to allow adding the policy number for a dependent.
        /// Once the insurance has been customized, it adds dependent policy number for the person.
        /// </summary>
        /// <param name="db">database client</param>
        /// <param name="insuredPersonID">Insured person ID</param> 
        /// <param name="order">Lab Order</param>
        ///***************************************************************************************
        private static void CustomizeInsuranceForLabOrder(AgentInfo agentInfo, DatabaseClient db, Guid insuredPersonID, LabOrder order)
        {
            // This is the same fixed payer GUID as in VerifyInsuranceWasAdded.
            Guid payerID = new Guid("3D9B8205-22F3-477C-96C7-B27B9C28B0C9");
            // The value starts as Guid.Empty, so the block below is skipped if the lookup yields
            // an empty id.
            Guid assignedPersPayerId = Guid.Empty;

            // This call must run before the lookup below. Reading row 0 needs at least one
            // matching person_payer row, and this is the step that adds insurance when there is
            // none.
            VerifyInsuranceWasAdded(agentInfo, db, insuredPersonID, order.EncounterId);

            using (SmartDataTable smartDataTable = new SmartDataTable(
                    @"SELECT person_payer_id FROM person_payer WHERE payer_id = @payerID AND def_cob = 1",
                    db,
                    new SmartParam("@payerID", payerID)))
            {
            // Indexing row 0 requires at least one match. With several matches and no ORDER BY,
            // whichever row the database returns first is used, and it may belong to any person.
            SmartRow row = smartDataTable[0];
            // The id is copied out before the using block ends and disposes the table.
            assignedPersPayerId = row["person_payer_id"].GetSysGuid();
            }

            if (assignedPersPayerId != Guid.Empty)
            {
                // The override flag is set before the duplicate check, so payer_mstr gets 'Y' on
                // every call, even when the rest of the method is skipped.
                db.ExecuteNonQuery(
                    "UPDATE payer_mstr SET disp_override_pol_nbr_ind = 'Y' WHERE payer_id = @payerID",
                    new SmartParam("@payerID", payerID));

                // COUNT(*) is compared with 0m as a decimal. If a policy-number row already links
                // this patient, person-payer and payer, the method returns early and also skips
                // the relationship and lab_order_ins inserts. A second order for the same patient
                // therefore gets no lab_order_ins row from this method.
                if (db.ExecuteScalar(
                    "SELECT COUNT(*) from person_payers_pat_pol_nbrs WHERE person_id = @personID AND person_payer_id = @personPayerID AND payer_id = @payerID",
                    new SmartParam("@personID", order.PersonId),
                    new SmartParam("@personPayerID", assignedPersPayerId),
                    new SmartParam("@payerID", payerID)) > 0m)
                    return;

                // This stores the dependent policy number "DependentPolNbr", with the order's
                // patient as person_id and the newly created person as the insured.
                db.ExecuteNonQuery(
                        "INSERT INTO person_payers_pat_pol_nbrs (person_id, insured_person_id, person_payer_id, payer_id, patient_policy_nbr, created_by, modified_by) " +
                        "VALUES (@personID, @insuredPersonID, @personPayerID, @payerID, @patientPolicyNbr, @createdBy, @modifiedBy)",
                        new SmartParam("@personID", order.PersonId),
                        new SmartParam("@insuredPersonID", insuredPersonID),
                        new SmartParam("@personPayerID", assignedPersPayerId),
                        new SmartParam("@payerID", payerID),
                        new SmartParam("@patientPolicyNbr", "DependentPolNbr"),
                        new SmartParam("@createdBy", agentInfo.UserID),
                        new SmartParam("@modifiedBy", agentInfo.UserID));

                // The insured person goes in as person_id and the patient as the related person,
                // with relation code "19" and the agent's user id in both audit columns.
                AddPersonRelationship(db, insuredPersonID, order.PersonId, "19", agentInfo.UserID, agentInfo.UserID);

                // This links the order to the payer with cob 1, and NewId() supplies
                // unique_ins_num on the server.
                db.ExecuteNonQuery(
                    "INSERT INTO lab_order_ins (unique_ins_num, order_num, payer_id, cob, person_payer_id, insured_person_id, created_by, modified_by ) " +
                    "VALUES (NewId(), @orderNum, @payerID, 1,  @personPayerID, @insuredPersonID, @createdBy, @modifiedBy)",
                    new SmartParam("@orderNum", order.OrderNumber),
                    new SmartParam("@payerID", payerID),
                    new SmartParam("@personPayerID", assignedPersPayerId),
                    new SmartParam("@insuredPersonID", insuredPersonID),
                    new SmartParam("@createdBy", agentInfo.UserID),
                    new SmartParam("@modifiedBy", agentInfo.UserID));
            }
        }
        /// <summary>
        /// Add Relationship between insured person and patient person.
        /// </summary>
        public static void AddPersonRelationship(DatabaseClient db, Guid personID, Guid relatedPersonId, string relationShipCode, int createdById, int modifiedById)
        {
            // Each call inserts a new row with delete_ind 'N' and server timestamps. Nothing
            // checks for an existing relationship, so repeated calls store duplicates. The
            // caller's client is used and is not disposed here.
            db.ExecuteNonQuery(
                   "insert into person_relationship (person_id, related_person_id, relation_code, delete_ind, created_by, modified_by, create_timestamp, modify_timestamp) " +
                   "values (@personID, @relatedPersonID, @relationshipCode, 'N',@createdBy, @modifiedBy, GetDate(), GetDate() )",
                   new SmartParam("@personID", personID),
                   new SmartParam("@relatedPersonID", relatedPersonId),
                   new SmartParam("@relationshipCode", relationShipCode),
                   new SmartParam("@createdBy", createdById),
                   new SmartParam("@modifiedBy", modifiedById));
        }
        ///***************************************************************************************
        /// <summary>
        /// This method adds insurance to an order. 
        /// This method is added for testing the COB fields.
        /// </summary>
        /// <param name="personId">Person ID</param>
        /// <param name="payerName">Name of the payer</param>
        /// <param name="orderNum">Order Number</param>
        ///***************************************************************************************
        public static void AddInsuranceToAnOrder(AgentInfo agentInfo, Guid personId, string payerName, Guid orderNum)
        {
            // The id stays Guid.Empty if AddPersonPayer returns it, in which case the block below
            // writes nothing.
            Guid assignedPersPayerId = Guid.Empty;
            // The payer comes from payerName through GetPayerID, rather than the fixed GUID used
            // by CustomizeInsuranceForLabOrder.
            Guid payerID = GetPayerID(payerName);
            // A new insured person is created on every call, so each call attaches coverage from a
            // different policy holder.
            Guid insuredPersonID = AddPerson(agentInfo, Helpers.LastName, "InsuranceHolder");
            // The person-payer record belongs to the insured person. Its id ties together the
            // policy-number row and the lab_order_ins row written below.
            assignedPersPayerId = AddPersonPayer(agentInfo, insuredPersonID);
            // The client is opened only after the helper calls above, and none of them receives
            // it.
            using (DatabaseClient database = CreateDBHelpersDatabaseClient())
            {
                if (assignedPersPayerId != Guid.Empty)
                {
                    // As in CustomizeInsuranceForLabOrder, the payer flag is set to 'Y' before the
                    // duplicate check, so it is set even when the method returns early.
                    database.ExecuteNonQuery(
                        "UPDATE payer_mstr SET disp_override_pol_nbr_ind = 'Y' WHERE payer_id = @payerID",
                        new SmartParam("@payerID", payerID));

                    // The check is keyed on the patient personId and the person-payer just
                    // created. A match ends the method with no policy, relationship or
                    // order-insurance row written.
                    if (database.ExecuteScalar(
                        "SELECT COUNT(*) from person_payers_pat_pol_nbrs WHERE person_id = @personID AND person_payer_id = @personPayerID AND payer_id = @payerID",
                        new SmartParam("@personID", personId),
                        new SmartParam("@personPayerID", assignedPersPayerId),
                        new SmartParam("@payerID", payerID)) > 0m)
                    {
                        // Returning inside the using block still disposes the client.
                        return;
                    }

                    // This stores "DependentPolNbr" with the patient as person_id and the new
                    // person as insured.
                    database.ExecuteNonQuery(
                            "INSERT INTO person_payers_pat_pol_nbrs (person_id, insured_person_id, person_payer_id, payer_id, patient_policy_nbr, created_by, modified_by) " +
                            "VALUES (@personID, @insuredPersonID, @personPayerID, @payerID, @patientPolicyNbr, @createdBy, @modifiedBy)",
                            new SmartParam("@personID", personId),
                            new SmartParam("@insuredPersonID", insuredPersonID),
                            new SmartParam("@personPayerID", assignedPersPayerId),
                            new SmartParam("@payerID", payerID),
                            new SmartParam("@patientPolicyNbr", "DependentPolNbr"),
                            new SmartParam("@createdBy", agentInfo.UserID),
                            new SmartParam("@modifiedBy", agentInfo.UserID));
                    // This is the same insert AddPersonRelationship performs, written inline with
                    // relation code '19'. The insured person is person_id and the patient is the
                    // related person.
                    database.ExecuteNonQuery(
                        "insert into person_relationship (person_id, related_person_id, relation_code, delete_ind, created_by, modified_by, create_timestamp, modify_timestamp) " +
                        "values (@personID, @relatedPersonID, '19', 'N',@createdBy, @modifiedBy, GetDate(), GetDate() )",
                         new SmartParam("@personID", insuredPersonID),
                         new SmartParam("@relatedPersonID", personId),
                        new SmartParam("@createdBy", agentInfo.UserID),
                        new SmartParam("@modifiedBy", agentInfo.UserID));

                    // This adds the coverage to the order given by orderNum with cob 1. Nothing
                    // here checks that the order exists.
                    database.ExecuteNonQuery(
                        "INSERT INTO lab_order_ins (unique_ins_num, order_num, payer_id, cob, person_payer_id, insured_person_id, created_by, modified_by ) " +
                        "VALUES (NewId(), @orderNum, @payerID, 1,  @personPayerID, @insuredPersonID, @createdBy, @modifiedBy)",
                        new SmartParam("@orderNum", orderNum),
                        new SmartParam("@payerID", payerID),
                        new SmartParam("@personPayerID", assignedPersPayerId),
                        new SmartParam("@insuredPersonID", insuredPersonID),
                        new SmartParam("@createdBy", agentInfo.UserID),
                        new SmartParam("@modifiedBy", agentInfo.UserID));
                }
            }
        }

        ///***************************************************************************************
        /// <summary>
        /// This method is used to add the lab results to the intrf_queue to simulate export.
        /// </summary>
        /// <param name="personID">The person</param>
        /// <param name="orderNum">The order</param>
        /// <param name="encId">The encounter Id</param>
        /// <param name="labId">The lab Id</param>
        ///***************************************************************************************
        public static List<Guid> AddLabResultToInterfaceQueue(AgentInfo agentInfo, Guid personID, Guid orderNum, Guid encId, int labId, string exportType)
        {
            // The list is returned empty when the procedure reports a message or when no NEW queue
            // rows match.
            List<Guid> queueIDList = new List<Guid>();
            string strResult = String.Empty;
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                List<SmartParam> smartParams = new List<SmartParam>();
                // The output parameter is added first because its value is read back by index 0.
                // Inserting another parameter ahead of it would make that read return the wrong
                // value.
                smartParams.Add(new SmartParam("po_result_message", typeof(string), ParameterDirection.Output));
                // The enterprise and practice ids are fixed text values passed to the procedure as
                // they are.
                smartParams.Add(new SmartParam("enterprise_id", "00001"));
                smartParams.Add(new SmartParam("practice_id", "0001"));
                smartParams.Add(new SmartParam("person_id", personID));
                smartParams.Add(new SmartParam("order_num", orderNum));
                smartParams.Add(new SmartParam("enc_id", encId));
                smartParams.Add(new SmartParam("lab_id", labId));
                // user_id is passed as 0, and exportType is passed as the procedure's event
                // parameter.
                smartParams.Add(new SmartParam("user_id", 0));
                smartParams.Add(new SmartParam("event", exportType));
                // The procedure writes its outcome message into po_result_message, which is read
                // back just below.
                db.ExecuteStoredProcedure("ng_add_lab_results_to_intrf_q", smartParams.ToArray());
                strResult = smartParams[0].Value.GetString();
                // An empty or null message is treated as success. Any other text leaves the list
                // empty, and the message is not passed back to the caller.
                if (String.IsNullOrEmpty(strResult))
                {
                    // The query selects every NEW queue row whose clinical_id is the order number,
                    // so rows queued earlier for the same order and still NEW are returned
                    // alongside the new ones. For example, two earlier NEW rows plus one just
                    // added give three ids.
                    using (SmartDataTable queueIDTable = new SmartDataTable(
                                    "SELECT queue_id FROM intrf_queue WHERE clinical_id = @order_num AND state = 'NEW'",
                                     db, new SmartParam("@order_num", orderNum)))
                    {
                        // k holds the row count once, so the loop reads rows 0 through k-1.
                        for (int iter = 0, k = queueIDTable.Count; iter < k; iter++)
                        {
                            SmartRow queueIDRow = queueIDTable[iter];
                            // Each queue_id column value is converted to a Guid before being added
                            // to the list.
                            queueIDList.Add(queueIDRow["queue_id"].GetSysGuid());
                        }
                    }
                }
            }
            // The list is returned after the client is disposed, and it holds only Guid values.
            return queueIDList;
        }

        ///***************************************************************************************
        /// <summary>
        /// This method adds Result Documents
        /// </summary>
        /// <param name="agentInfo">Agent info</param>
        /// <param name="order">Lab Order</param>
        /// <param name="reportedDocumentID">Reported Document Id</param>
        ///***************************************************************************************
        private static void AddRadiologyResultDocuments(AgentInfo agentInfo, LabOrder order, Guid reportedDocumentID)
        {
               // The panel collection is built for the given order, so the new panel belongs to
               // it.
               LabResultsPanelPermanentCollection labResultsPanelPerms = new LabResultsPanelPermanentCollection(agentInfo, order);
                // New receives fixed code and description text and a null third argument.
                // TestCode, TestDesc and TestCodingSystem are then set separately.
                LabResultsPanelPermanent labResultsPanelPermanent = labResultsPanelPerms.New("678-9", "LEAD", null);
                labResultsPanelPermanent.TestCode = "RIX";
                labResultsPanelPermanent.TestDesc = "Radiologic Infiltrate";
                labResultsPanelPermanent.TestCodingSystem = "NG";
                // ResultStatus is set to "F" on the panel.
                labResultsPanelPermanent.ResultStatus = "F";
                // DateTime.Now gives local time, so the collection time differs on every run.
                labResultsPanelPermanent.CollDateTime = DateTime.Now;
                labResultsPanelPermanent.ModifiedBy = 0;
                labResultsPanelPermanent.CreatedBy = 0;
                // The panel joins the collection before a document is attached to its
                // ReportedPanel.
                labResultsPanelPerms.AddToCollection(labResultsPanelPermanent);

                // NewDocument creates the document from the panel's ReportedPanel, and
                // Documents.Add attaches it explicitly below.
                ReportedDocument rd = labResultsPanelPermanent.ReportedPanel.NewDocument();
                rd.FilePath = String.Empty;
                // Value carries the caller's reportedDocumentID, which is what ties the stored
                // document to this result.
                rd.Value = reportedDocumentID;
                rd.Description = "ABN";
                rd.CategoryID = Guid.Empty;
                labResultsPanelPermanent.ReportedPanel.Documents.Add(rd);
        }
    }
}
