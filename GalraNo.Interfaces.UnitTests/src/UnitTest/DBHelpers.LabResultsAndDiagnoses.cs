/*
 * Description  : This class contains several helper methods that wrap common DB operations and un-marshalling.  Throughout the unit tests, DB verification of persisted data is necessary.
 *                This eliminates a lot of repetitive ADO code within the unit tests.
 * */

using System;
using GalraNo.Interfaces.Common;

using GalraNo.Core;

using GalraNo.Data;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Installation;
using GalraNo.EMR.Lab.Common.BusinessEntity.Results;
using GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta;
using GalraNo.EMR.Lab.Common.BusinessEntity;
using XConvert = GalraNo.EMR.Lab.Common.Convert;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        #region Constants

        /// <summary>
        /// Coding-system value written on the panel's test code, on its specimen source and site
        /// types, and on each locally coded result. Results that carry LOINC codes use "LN" or
        /// "LOINC" instead, so changing this constant changes only the locally coded fields.
        /// </summary>
        private const string LOCAL_CODING_SYSTEM = "NG";

        /// <summary>
        /// Builds one result panel for the given order with six reported results, each a different
        /// shape of result data: a fully populated result with performing-lab details, a
        /// LOINC-coded result, and four locally coded RBC results that differ in units, value,
        /// coding system and trimming. loincCode and codeDescription replace the first result's
        /// defaults only when they are null; an empty string is kept as given. The panel is handed
        /// to the collection through AddToCollection at the end, and there is no Commit call in
        /// this method.
        /// </summary>
        private static void AddLabResults(AgentInfo agentInfo, LabOrder order, string loincCode = null, string codeDescription = null)
        {
            // The collection is built from the agent and the order, and the panel is created from
            // it, so the panel belongs to that order.
            LabResultsPanelPermanentCollection labResultCol = new LabResultsPanelPermanentCollection(agentInfo, order);
            // The clinical info text contains the control character U+0016, so processing of the
            // panel meets a non-printable character in free text.
            GalraNo.Interfaces.DataModel.LabResultsPanelPermanent labResult = labResultCol.New("Clinical info from panel, not order, and with hex character \u0016 behind you", 1, "N", "58410-2", "LEAD");

            labResult.TestCode = "CBC";
            labResult.TestDesc = "Complete Blood Count";
            labResult.TestCodingSystem = LOCAL_CODING_SYSTEM;
            labResult.ResultStatus = "F";
            // CollDateTime and each ObsDateTime below come from the local clock at call time, so
            // the stored timestamps differ from run to run; tests must read them back rather than
            // compare them with fixed values.
            labResult.CollDateTime = DateTime.Now;
            labResult.ModifiedBy = 0;
            labResult.CreatedBy = 0;
            labResult.SpecimenSourceCode1 = "BL";
            labResult.SpecimenSourceCode1Text = "Blood";
            labResult.SpecimenSourceCode1Type = LOCAL_CODING_SYSTEM;
            labResult.SpecimenSourceCode2 = "236";
            labResult.SpecimenSourceCode2Text = "BLOOD: VENAL";
            labResult.SpecimenSourceCode2Type = "LAB";
            labResult.SpecimenAdditivesCode1 = "N";
            labResult.SpecimenAdditivesCode1Text = "none";
            labResult.SpecimenAdditivesCode2Text = "Venal";
            labResult.SpecimenSiteCode1 = "LA";
            labResult.SpecimenSiteCode1Text = "Arm Left";
            labResult.SpecimenSiteCode1Type = LOCAL_CODING_SYSTEM;
            labResult.LoincDesc = "Blood Test";
            labResult.Snomed = "170756003";

            // For the first result, loincCode ?? "123-4" gives "123-4" when the caller passes
            // null, which is the default. An empty string passes straight through, so a caller can
            // produce a result with an empty LOINC code by passing "".
            GalraNo.EMR.Lab.Common.BusinessEntity.Results.ReportedResult result = labResult.ReportedPanel.NewResult("sub-id", loincCode ?? "123-4", "Clinical Name for WBC");
            // TrimOnSave is set on every result except result4, which keeps whatever value a new
            // result starts with.
            result.TrimOnSave = true;
            result.Code = "WBC";
            result.Description = codeDescription ?? "White Blood Cell Count";
            result.CodingSystem = LOCAL_CODING_SYSTEM;
            result.Value = "14.8";
            result.Units = "mcL";
            result.Range = "4.8-10.8";
            // The flag is stored as the string that XConvert produces from the enum value, not as
            // the enum itself.
            result.Flag = XConvert.ToString(GalraNo.EMR.Lab.Common.AbnormalResultFlags.High);
            result.ResultStatus = "F";
            result.LastChangeDateTime = DateTime.Now;
            result.UserDefinedAccessChecks = "Access Check";
            result.ObsDateTime = DateTime.Now;
            // The comment contains U+0016 again, this time at result level rather than panel
            // level.
            result.Comment = "WBC Comment with hex character here: \u0016";
            result.PerformedAt = "Performing Lab";
            result.PerformedAtCode = "PL";
            result.PerformedAtCodeType = "CLIA";
            result.PerformingEntityAddress.AddressLine1 = "Test Rd.";
            result.PerformingEntityAddress.AddressLine2 = "Apt 3A";
            result.PerformingEntityAddress.City = "Testville";
            result.PerformingEntityAddress.State = "PA";
            result.PerformingEntityAddress.ZipCode = "12345";
            // Fixed GUIDs for the performing lab's country and county. AddLabResultsQRDA writes
            // the same values, so both helpers produce identical performing-entity data.
            result.PerformingEntityAddress.CountryID = new Guid("27D8D5ED-370B-48F6-ADED-31F90B439064");
            result.PerformingEntityAddress.CountyID = new Guid("0B025CE1-943F-4DE1-8AA1-7375727D979F");
            Guid providerId = new Guid("AB1BE0F1-40BF-41EA-9C64-2198C9DD9D2A");
            // The medical director is built from a fixed provider GUID plus name parts; the five
            // trailing empty strings and the null fill the remaining constructor parameters.
            result.PerformingEntityMedicalDirector = new ProviderInfo(providerId, "Director", "Lab A", "Medical",
                "Jr", "Dr", "MD", string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, null);

            // Results are added to ReportedPanel.Results one by one, in the order they are
            // created.
            labResult.ReportedPanel.Results.Add(result);

            // The second result uses the same LOINC string as its LOINC argument and as its Code,
            // with coding system "LN". This covers a result coded in LOINC rather than in the
            // local system.
            GalraNo.EMR.Lab.Common.BusinessEntity.Results.ReportedResult result2 = labResult.ReportedPanel.NewResult("sub-id 2", "654-3", "Clinical Name for LOINC test");
            result2.TrimOnSave = true;
            result2.Code = "654-3";
            result2.Description = "LOINC results can happen here";
            result2.CodingSystem = "LN";
            result2.Value = "20";
            result2.Units = "mg/dL";
            result2.Range = "16-33";
            result2.Flag = XConvert.ToString(GalraNo.EMR.Lab.Common.AbnormalResultFlags.N);
            result2.ResultStatus = "F";
            result2.ObsDateTime = DateTime.Now;
            // The comment starts with a '<' character and runs to a long length, giving a comment
            // with markup-sensitive text that does not fit a short line.
            result2.Comment = "1 < 2, needs immidiate atention.abcdefghijklmopqrstuvwxyz abcdefghijklmopqrstuvwxyz abcdefghijklmopqrstuvwxyz abcdefghijklmopqrstuvwxyz";
            labResult.ReportedPanel.Results.Add(result2);

            // From here on the LOINC argument is an empty string, so results 3 to 6 carry no LOINC
            // code.
            GalraNo.EMR.Lab.Common.BusinessEntity.Results.ReportedResult result3 = labResult.ReportedPanel.NewResult("sub-id 3", "", "Clinical Name for RBC test");
            result3.TrimOnSave = true;
            result3.Code = "RBC";
            result3.Description = "Red Blood Cell Count";
            result3.CodingSystem = LOCAL_CODING_SYSTEM;
            // Result3 combines a numeric value with units, a range and the LL flag.
            result3.Value = "458";
            result3.Units = "CU/MM";
            result3.Range = "3.80-5.2";
            result3.Flag = XConvert.ToString(GalraNo.EMR.Lab.Common.AbnormalResultFlags.LL);
            result3.ResultStatus = "F";
            result3.ObsDateTime = DateTime.Now;
            labResult.ReportedPanel.Results.Add(result3);

            // Result4 has a text value and no units, range or coding system, and leaves TrimOnSave
            // unset.
            GalraNo.EMR.Lab.Common.BusinessEntity.Results.ReportedResult result4 = labResult.ReportedPanel.NewResult("sub-id 4", "", "Clinical Name for RBC test");
            result4.Code = "RBC";
            result4.Description = "Blood viscosity";
            result4.Value = "Thin";
            result4.Flag = XConvert.ToString(GalraNo.EMR.Lab.Common.AbnormalResultFlags.LL);
            result4.ResultStatus = "F";
            result4.ObsDateTime = DateTime.Now;
            result4.Comment = "Text result value";
            labResult.ReportedPanel.Results.Add(result4);

            // Result5 keeps a numeric value and a local coding system but has no units, range or
            // flag.
            GalraNo.EMR.Lab.Common.BusinessEntity.Results.ReportedResult result5 = labResult.ReportedPanel.NewResult("sub-id 5", "", "Clinical Name for RBC test");
            result5.TrimOnSave = true;
            result5.Code = "RBC";
            result5.Description = "Red Blood Cell Count";
            result5.CodingSystem = LOCAL_CODING_SYSTEM;
            result5.Value = "455";
            result5.ResultStatus = "F";
            result5.ObsDateTime = DateTime.Now;
            result5.Comment = "No unit for numeric value";
            labResult.ReportedPanel.Results.Add(result5);

            // Result6 has no value, units, range, flag or coding system, so only its identity,
            // description, status and timestamp are filled.
            GalraNo.EMR.Lab.Common.BusinessEntity.Results.ReportedResult result6 = labResult.ReportedPanel.NewResult("sub-id 6", "", "Clinical Name for RBC test");
            result6.TrimOnSave = true;
            result6.Code = "RBC";
            result6.Description = "Red Blood Cell Count";
            result6.ResultStatus = "F";
            result6.ObsDateTime = DateTime.Now;
            result6.Comment = "No value";
            labResult.ReportedPanel.Results.Add(result6);

            ((CollectionBase<LabResultsPanelPermanent>)labResultCol).AddToCollection(labResult);
        }

        /// <summary>
        /// Builds a panel with a single LOINC-coded result. Unlike AddLabResults, code and
        /// displayName fall back to their defaults on both null and empty string, because the test
        /// is string.IsNullOrEmpty. The chosen display name serves both as the description passed
        /// to NewResult and as the result's Description.
        /// </summary>
        private static void AddLabResultsQRDA(AgentInfo agentInfo, LabOrder order, string code = "", string displayName = "")
        {
            LabResultsPanelPermanentCollection labResultCol = new LabResultsPanelPermanentCollection(agentInfo, order);
            GalraNo.Interfaces.DataModel.LabResultsPanelPermanent labResult = labResultCol.New("Clinical info from panel, not order, and with hex character \u0016 behind you", 1, "N", "58410-2", "LEAD");

            labResult.TestCode = "STC";
            labResult.TestDesc = "Streptococcus pyogenes";
            // The test coding system is the literal "LOINC" rather than the local constant, while
            // the specimen source and site types still use LOCAL_CODING_SYSTEM.
            labResult.TestCodingSystem = "LOINC";
            labResult.ResultStatus = "F";
            labResult.CollDateTime = DateTime.Now;
            labResult.ModifiedBy = 0;
            labResult.CreatedBy = 0;
            labResult.SpecimenSourceCode1 = "0.34.0";
            labResult.SpecimenSourceCode1Text = "Throat";
            labResult.SpecimenSourceCode1Type = LOCAL_CODING_SYSTEM;
            // Several specimen fields are set to empty strings rather than left unassigned.
            labResult.SpecimenSourceCode2 = "";
            labResult.SpecimenSourceCode2Text = "";
            labResult.SpecimenSourceCode2Type = "LAB";
            labResult.SpecimenAdditivesCode1 = "N";
            labResult.SpecimenAdditivesCode1Text = "none";
            labResult.SpecimenAdditivesCode2Text = "";
            labResult.SpecimenSiteCode1 = "";
            labResult.SpecimenSiteCode1Text = "Throat";
            labResult.SpecimenSiteCode1Type = LOCAL_CODING_SYSTEM;

            // Example: with code "" or null, qrdaCode is "11268-0". With code "5-5" and
            // displayName null, NewResult receives "5-5" together with the default description.
            string qrdaCode = !string.IsNullOrEmpty(code) ? code : "11268-0";
            string qrdaDescr = !string.IsNullOrEmpty(displayName) ? displayName : "Streptococcus pyogenes [Presence] in Throat by Organism specific culture";
            GalraNo.EMR.Lab.Common.BusinessEntity.Results.ReportedResult result = labResult.ReportedPanel.NewResult("sub-id", qrdaCode, qrdaDescr);
            result.TrimOnSave = true;
            result.Code = "SP";
            result.Description = qrdaDescr;
            result.CodingSystem = "LOINC";
            // The value is empty while units, a range and a High flag are still set, so the result
            // has a flag but no value.
            result.Value = "";
            result.Units = "mcL";
            result.Range = "4.8-10.8";
            result.Flag = XConvert.ToString(GalraNo.EMR.Lab.Common.AbnormalResultFlags.High);
            result.ResultStatus = "F";
            result.LastChangeDateTime = DateTime.Now;
            result.UserDefinedAccessChecks = "Access Check";
            result.ObsDateTime = DateTime.Now;
            result.Comment = "WBC Comment with hex character here: \u0016";
            result.PerformedAt = "Performing Lab";
            result.PerformedAtCode = "PL";
            result.PerformedAtCodeType = "CLIA";
            result.PerformingEntityAddress.AddressLine1 = "Test Rd.";
            result.PerformingEntityAddress.AddressLine2 = "Apt 3A";
            result.PerformingEntityAddress.City = "Testville";
            result.PerformingEntityAddress.State = "PA";
            result.PerformingEntityAddress.ZipCode = "12345";
            result.PerformingEntityAddress.CountryID = new Guid("27D8D5ED-370B-48F6-ADED-31F90B439064");
            result.PerformingEntityAddress.CountyID = new Guid("0B025CE1-943F-4DE1-8AA1-7375727D979F");
            Guid providerId = new Guid("AB1BE0F1-40BF-41EA-9C64-2198C9DD9D2A");
            result.PerformingEntityMedicalDirector = new ProviderInfo(providerId, "Director", "Lab A", "Medical",
                "Jr", "Dr", "MD", string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, null);

            // Only this one result is added, so the panel from this helper holds a single result.
            labResult.ReportedPanel.Results.Add(result);

            ((CollectionBase<LabResultsPanelPermanent>)labResultCol).AddToCollection(labResult);
        }

        #endregion


        #region Misc Database Methods

        /// <summary>
        /// Removes all lab orders of a patient together with their results, then the patient's order_ rows
        /// </summary>
        /// <param name="personIdAsGuid">Person id as Guid</param>
        public static void RemoveAllOrdersForPatient(Guid personIdAsGuid)
        {
            // Holds the ufo_num of the current row and is reassigned on each pass of the loop.
            string ufoNum = string.Empty;
            // The person id is passed to both queries as its string form.
            string personId = personIdAsGuid.ToString();
            // One connection serves the whole cleanup and is handed to the per-order removal
            // overload, so no extra connection is opened for each order.
            using (DatabaseClient dbConnectionHandle = CreateDBHelpersDatabaseClient())
            {
                // Lists the patient's lab orders by ufo_num, the key that the per-order removal
                // works from.
                using (SmartDataTable sdtDtaForOrder = new SmartDataTable("SELECT ufo_num FROM lab_nor WHERE person_id = @person_id",
                    dbConnectionHandle,
                    new SmartParam("@person_id", personId)))
                {
                    // The row count is read once, so the loop bound is fixed before any row is
                    // deleted.
                    int tableRows = sdtDtaForOrder.Count;

                    // Each order has its results, child rows and lab_nor row removed before the
                    // next one starts. With no orders the loop does nothing, and only the order_
                    // delete below runs.
                    for (int rows = 0; rows < tableRows; ++rows)
                    {
                        SmartRow dr = sdtDtaForOrder[rows];
                        ufoNum = dr["ufo_num"].GetString();
                        RemoveLabOrderWithItsResults(dbConnectionHandle, ufoNum);
                    }

                    // order_ rows are removed after all the lab orders, selected by person id
                    // rather than by order.
                    dbConnectionHandle.ExecuteNonQuery("DELETE FROM order_ WHERE person_id = @person_id",
                                new SmartParam("@person_id", personId));
                }
            }
        }

        /// <summary>
        /// Method that marks an order deleted by updating the delete_ind flag in lab_nor table
        /// </summary>
        /// <param name="orderNum">Order num as Guid</param>
        public static void MarkLabOrderDeleted(Guid orderNum)
        {
            // Soft delete: rows stay in place with delete_ind set to 'Y', and nothing is removed.
            using (DatabaseClient dbConnectionHandle = CreateDBHelpersDatabaseClient())
            {
                dbConnectionHandle.ExecuteNonQuery("UPDATE lab_nor SET delete_ind = 'Y' WHERE order_num = @order_num",
                          new SmartParam("@order_num", orderNum));
                // Observation rows are found through lab_results_obr_p, whose ngn_order_num links
                // them to the order; the obr_p rows themselves are not flagged. The two updates
                // run as separate statements on one connection.
                dbConnectionHandle.ExecuteNonQuery("UPDATE lab_results_obx SET delete_ind = 'Y' " +
                                "WHERE unique_obr_num IN " +
                                "(SELECT unique_obr_num FROM lab_results_obr_p WHERE ngn_order_num = @order_num)",
                          new SmartParam("@order_num", orderNum));
            }
        }

        /// <summary>
        /// Method that marks an order Cancelled by updating the ngn_status flag in lab_nor table
        /// Important: This does not update the ufo_status_date.  Update if used by sending agent.
        /// </summary>
        /// <param name="orderNum">Order num as Guid</param>
        public static void MarkLabOrderCancelled(Guid orderNum)
        {
            using (DatabaseClient dbConnectionHandle = CreateDBHelpersDatabaseClient())
            {
                // Only lab_nor.ngn_status changes. Results and the order's other rows keep their
                // current state.
                dbConnectionHandle.ExecuteNonQuery("UPDATE lab_nor SET ngn_status = 'Cancelled' WHERE order_num = @order_num",
                    new SmartParam("@order_num", orderNum));

            }
        }

        /// <summary>
        /// Removes a lab order and its results out of the database via the ufo num
        /// </summary>
        /// <param name="ufoNum">The ufo num of the lab order to remove</param>
        public static void RemoveLabOrderWithItsResults(string ufoNum)
        {
            using (DatabaseClient dbConnectionHandle = CreateDBHelpersDatabaseClient())
            {
                // Opens a connection of its own and delegates to the overload. Callers that
                // already hold a connection call that overload directly, as
                // RemoveAllOrdersForPatient does.
                DBHelpers.RemoveLabOrderWithItsResults(dbConnectionHandle, ufoNum);
            }
        }

        /// <summary>
        /// Removes a lab order and its results out of the database via the ufo num
        /// </summary>
        /// <param name="ufoNum">The ufo num of the lab order to remove</param>
        public static void RemoveLabOrderWithItsResults(DatabaseClient db, string ufoNum)
        {
            //find out the order Id
            Guid orderNum = Guid.Empty;
            // The order GUID is looked up by ufo_num, and every later delete keys on it. If no
            // lab_nor row matches, the value GetSysGuidSafe yields decides which rows those
            // deletes touch.
            orderNum = db.ExecuteSmartValue(
                    "SELECT order_num FROM lab_nor WHERE ufo_num = @ufo_num",
                    new SmartParam("@ufo_num", ufoNum)).GetSysGuidSafe();

            Guid obrNum = Guid.Empty;

            // Visits each result header of the order. For each header, its observation rows are
            // deleted first, then its rows in lab_results_obr_p and lab_results_obr2_p.
            using (SmartDataTable sdtDtaForLabResults = new SmartDataTable("SELECT unique_obr_num FROM lab_results_obr_p WHERE ngn_order_num = @OrderNum",
                db, new SmartParam("@OrderNum", orderNum)))
            {
                // The count is taken before the loop deletes the very obr_p rows this table was
                // read from.
                int tableRows = sdtDtaForLabResults.Count;

                for (int rows = 0; rows < tableRows; ++rows)
                {
                    SmartRow dr = sdtDtaForLabResults[rows];
                    obrNum = dr["unique_obr_num"].GetSysGuid();

                    // Observations are deleted before their header, so no obx row is left pointing
                    // at a unique_obr_num that has already been removed.
                    db.ExecuteNonQuery("DELETE FROM lab_results_obx WHERE unique_obr_num = @uniq_obr_num",
                        new SmartParam("@uniq_obr_num", obrNum));

                    db.ExecuteNonQuery("DELETE FROM lab_results_obr_p WHERE unique_obr_num = @uniq_obr_num",
                        new SmartParam("@uniq_obr_num", obrNum));

                    db.ExecuteNonQuery("DELETE FROM lab_results_obr2_p WHERE unique_obr_num = @uniq_obr_num",
                        new SmartParam("@uniq_obr_num", obrNum));
                }
            }

            // Once the results are gone, the rows keyed directly on order_num are removed.
            db.ExecuteNonQuery("DELETE FROM lab_results_patient WHERE order_num = @OrderNum",
                        new SmartParam("@OrderNum", orderNum));

            db.ExecuteNonQuery("DELETE FROM Lab_Results_Specimen WHERE order_num = @OrderNum",
                       new SmartParam("@OrderNum", orderNum));
            
            // The interface cross-reference row stores the order GUID in internal_rec_id rather
            // than in an order_num column.
            db.ExecuteNonQuery("DELETE FROM intrf_order_xref WHERE internal_rec_id = @OrderNum",
                        new SmartParam("@OrderNum", orderNum));

            // The two test cross-reference tables are reached through lab_order_tests, joined on
            // guid_id in this table and on internal_rec_id in the next. Both deletes must run
            // before lab_order_tests is emptied; otherwise the joins would find nothing and the
            // xref rows would stay.
            db.ExecuteNonQuery("DELETE xref FROM intrf_lab_order_tests_g_xref xref " +
                                "inner join lab_order_tests labs on xref.guid_id = labs.order_test_id " +
                                "where labs.order_num = @OrderNum",
                                new SmartParam("@OrderNum", orderNum));

            db.ExecuteNonQuery("DELETE xref FROM intrf_lab_order_tests_xref xref " +
                                "inner join lab_order_tests labs on xref.internal_rec_id = labs.order_test_id " +
                                "where labs.order_num = @OrderNum",
                                new SmartParam("@OrderNum", orderNum));

            db.ExecuteNonQuery("DELETE FROM lab_order_copyto WHERE order_num = @OrderNum",
                        new SmartParam("@OrderNum", orderNum));

            // The test rows are deleted only after both joined xref deletes have used them.
            db.ExecuteNonQuery("DELETE FROM lab_order_tests WHERE order_num = @OrderNum",
                        new SmartParam("@OrderNum", orderNum));
                
            db.ExecuteNonQuery("DELETE FROM lab_order_diag WHERE order_num = @OrderNum",
                        new SmartParam("@OrderNum", orderNum));

            db.ExecuteNonQuery("DELETE FROM lab_order_ins WHERE order_num = @OrderNum",
                        new SmartParam("@OrderNum", orderNum));

            // The order row itself goes last, after every row keyed on its order_num has been
            // removed.
            db.ExecuteNonQuery("DELETE FROM lab_nor WHERE order_num = @OrderNum",
                        new SmartParam("@OrderNum", orderNum));
        }

        /// <summary>
        /// Removes all rows from the Order Cross Reference table
        /// This should be called when the LabOrderAgent is used
        /// In our Unit Testing this is not the case and all the rows begin
        /// to add up causing the processing to be very slow.
        /// </summary>
        public static void CleanLabOrderXrefTable()
        {
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                // There is no WHERE clause, so every row in intrf_order_xref is removed, including
                // rows that belong to orders other than the current test's.
                db.ExecuteNonQuery("DELETE FROM intrf_order_xref");
            }
        }

        /// <summary>
        /// VerifyWorkflowNotification
        /// </summary>
        /// <param name="priority">Int priority of the notification to verify</param>
        /// <param name="workflowSubject">Should correspond to either Origin or Cancel - right now</param>
        /// <returns>The COUNT(user_id) as a decimal.</returns>
        public static decimal VerifyWorkflowNotification(int priority, string workflowSubject)
        {
            decimal workflowCount = 0;
            using (DatabaseClient dbConnectionHandle = CreateDBHelpersDatabaseClient())
            {
                // COUNT(user_id) skips rows whose user_id is NULL. The filter has no patient
                // condition, so tasks for every patient with the same subject and priority are
                // counted, and tasks left over from earlier tests raise the number.
                workflowCount = dbConnectionHandle.ExecuteScalar(
                    "SELECT COUNT(user_id) FROM user_todo_list WHERE task_subj = @task_subject AND task_priority = @task_priority",
                    new SmartParam("@task_subject", workflowSubject),
                    new SmartParam("@task_priority", priority));
            }

            // The result is 0 when no task matches.
            return workflowCount;
        }

        /// <summary>
        /// Counts the workflow notifications of a patient with the given task description
        /// </summary>
        /// <param name="personId">The patient's person id</param>
        /// <param name="workflowDescription">The task description of the notification to verify</param>
        /// <returns>The COUNT(user_id) as a decimal.</returns>
        public static decimal VerifyWorkflowNotificationUsingWorkflowDescription(Guid personId, string workflowDescription)
        {
            decimal workflowCount = 0;
            using (DatabaseClient dbConnectionHandle = CreateDBHelpersDatabaseClient())
            {
                // Unlike VerifyWorkflowNotification, this count is limited to one patient and
                // matched on task_desc instead of subject and priority. Rows with a NULL user_id
                // are again not counted.
                workflowCount = dbConnectionHandle.ExecuteScalar(
                    "SELECT COUNT(user_id) FROM user_todo_list WHERE pat_acct_id = @person_id AND task_desc = @task_desc",
                    new SmartParam("@person_id", personId),
                    new SmartParam("@task_desc", workflowDescription));
            }

            return workflowCount;
        }

        public static void VerifyDocumentWorkflowNotification(Guid personId, string taskSubject)
        {
            using (DatabaseClient dbConnectionHandle = CreateDBHelpersDatabaseClient())
            {

                string getCount = @"SELECT count(*) FROM user_provider_xref WHERE provider_id = 
                                    (SELECT provider_id FROM provider_mstr WHERE last_name = @PrvLastName 
                                     AND first_name = @PrvFirstName) 
                                AND practice_id = @practiceId";

                decimal actual = dbConnectionHandle.ExecuteScalar(getCount,
                    new SmartParam("@PrvLastName", "UnitTests"),
                    new SmartParam("@PrvFirstName", "Interfaces"),
                    new SmartParam("@practiceId", "0001"));

                // count(*) counts every matching row, including any with a NULL user_id, unlike
                // the COUNT(user_id) helpers above.
                decimal given = dbConnectionHandle.ExecuteScalar("SELECT count(*) FROM user_todo_list WHERE pat_acct_id = @PersonId AND task_subj = @TaskSubject",
                    new SmartParam("@PersonId", personId),
                    new SmartParam("@TaskSubject", taskSubject));

                NUnit.Framework.Assert.AreEqual(actual, given, "Document Workflow Notification Assertion Failed.");
            }
        }

        public static decimal GetGroupWorkflowCount(Guid personId, string taskSubject)
        {
            decimal counted, given;
            using (DatabaseClient dbConnectionHandle = CreateDBHelpersDatabaseClient())
            {
                counted = dbConnectionHandle.ExecuteScalar("SELECT count(*) FROM group_assign WHERE task_id = (SELECT task_id FROM user_todo_list WHERE pat_acct_id = @PersonId AND task_subj = @TaskSubject)",
                    new SmartParam("@PersonId", personId),
                    new SmartParam("@TaskSubject", taskSubject));

                given = counted;
            }

            return given;
        }

        /// <summary>
        /// Counts the patient's lab orders whose encounter timestamp is earlier than 1998-11-06
        /// </summary>
        /// <returns>count</returns>
        public static decimal VerifyCollectionTimeAsEncounterDate(string personId)
        {
            decimal count;

            using (DatabaseClient dbConnectionHandle = CreateDBHelpersDatabaseClient())
            {
                // The comparison is strict less-than against the fixed cutoff in the query, so an
                // order stamped exactly at that cutoff is not counted. personId is a string here,
                // unlike in the Guid-taking helpers.
                count = dbConnectionHandle.ExecuteScalar(
                    "SELECT COUNT(*) FROM lab_nor WHERE person_id = @person_id AND enc_timestamp < '1998-11-06'",
                    new SmartParam("@person_id", personId));
            }

            return count;
        }

        /// <summary>
        /// Verify that ordered_elsewhere_ind flag is stored properly.
        /// </summary>
        /// <returns>count</returns>
        public static decimal VerifyOrderedElsewhereIndicator(string personId, string expectedValue)
        {
            decimal count;

            using (DatabaseClient dbConnectionHandle = CreateDBHelpersDatabaseClient())
            {
                // Counts only the patient's lab orders whose ordered_elsewhere_ind equals
                // expectedValue. For example, two such orders give 2, and 0 means no order stored
                // that value.
                count = dbConnectionHandle.ExecuteScalar(
                     "SELECT COUNT(*) FROM lab_nor WHERE person_id = @person_id AND ordered_elsewhere_ind = @ordered_elsewhere_ind",
                     new SmartParam("@person_id", personId),
                     new SmartParam("@ordered_elsewhere_ind", expectedValue));
            }

            return count;
        }
        #endregion


        #region Patient Diagnosis Methods
        /// <summary>
        /// AddPatientDiagnosis
        /// </summary>
        /// <param name="personId">The patient's person id</param>
        /// <param name="encounterId">The encounter the diagnosis belongs to</param>
        /// <param name="resolved">Whether the diagnosis gets a resolved date</param>
        /// <returns>The UniqID (as a System Guid) of the diagnosis that was added.</returns>
        public static Guid AddPatientDiagnosis(AgentInfo agentInfo, Guid personId, Guid encounterId, bool resolved = true)
        {

            // The connection is used only for Commit; the collection itself is built from
            // agentInfo.
            using (DatabaseClient dbConnectionPatient = CreateDBHelpersDatabaseClient())
            {
                DiagnosisCollection diagCol = new DiagnosisCollection(agentInfo);

                Diagnosis diagnosis = diagCol.New();

                // Enterprise and practice ids are fixed, and the provider comes from the class's
                // ProviderId member.
                diagnosis.EnterpriseId = "00001";
                diagnosis.PracticeId = "0001";
                diagnosis.ProviderID = ProviderId;
                diagnosis.PersonId = personId;
                diagnosis.EncID = encounterId;

                // The same code string goes into both DiagnosisCodeID and Icd9cmCodeID.
                diagnosis.DiagnosisCodeID = "787.1";
                diagnosis.Icd9cmCodeID = "787.1";
                diagnosis.DiagnosisCodeLibID = new Guid("8D667131-BC34-4F0D-B1B2-64BA2AE72CF4");
                diagnosis.Description = "heartburn";
                // With resolved left at its default of true, DateResolved is filled in. Passing
                // false leaves it unassigned but still sets the same StatusID as the resolved
                // case.
                if (resolved)
                {
                    diagnosis.DateResolved = "20071115";
                }
                // Dates are fixed eight-digit strings, so every call records the same diagnosis
                // dates no matter when the test runs.
                diagnosis.DateDiagnosed = "20071110";
                diagnosis.SnomedCode = "786.2";
                diagnosis.SnomedCodeDescription = "Fever and Cold";
                diagnosis.StatusID = new Guid("58A4EDBD-B8A9-4469-92E4-2E23D6E51C98");
                // AddToCollection places the new diagnosis in diagCol before diagCol.Commit runs
                // against the connection opened above.
                diagCol.AddToCollection(diagnosis);

                diagCol.Commit(dbConnectionPatient);

                // The id is read after Commit returns. If Commit throws, no id is returned, and
                // the using block still disposes the connection.
                return diagnosis.UniqID;
            }
        }

        /// <summary>
        /// AddResolvedPatientDiagnosis
        /// </summary>
        /// <param name="personId">The patient's person id</param>
        /// <param name="encounterId">The encounter the diagnosis belongs to</param>
        /// <param name="code">The diagnosis code and its display name</param>
        /// <returns>The UniqID (as a System Guid) of the diagnosis that was added.</returns>
        public static Guid AddResolvedPatientDiagnosis(AgentInfo agentInfo, Guid personId, Guid encounterId, CodingSystemCode code)
        {

            // Matches AddPatientDiagnosis with resolved set to true, except that the code and
            // description come from the CodingSystemCode argument and no SNOMED fields are set.
            using (DatabaseClient dbConnectionPatient = CreateDBHelpersDatabaseClient())
            {
                DiagnosisCollection diagCol = new DiagnosisCollection(agentInfo);

                Diagnosis diagnosis = diagCol.New();

                diagnosis.EnterpriseId = "00001";
                diagnosis.PracticeId = "0001";
                diagnosis.ProviderID = ProviderId;
                diagnosis.PersonId = personId;
                diagnosis.EncID = encounterId;

                // code.Code fills both code fields, and code.DisplayName becomes the description.
                diagnosis.DiagnosisCodeID = code.Code;
                diagnosis.Icd9cmCodeID = code.Code;
                diagnosis.DiagnosisCodeLibID = new Guid("8D667131-BC34-4F0D-B1B2-64BA2AE72CF4");
                diagnosis.Description = code.DisplayName;
                diagnosis.DateDiagnosed = "20071110";
                diagnosis.DateResolved = "20071115";
                diagnosis.StatusID = new Guid("58A4EDBD-B8A9-4469-92E4-2E23D6E51C98");
                diagCol.AddToCollection(diagnosis);

                diagCol.Commit(dbConnectionPatient);

                return diagnosis.UniqID;
            }
        }

        /// <summary>
        /// Adds an open diagnosis for the given code. DateResolved is never set, and StatusID takes
        /// a different fixed GUID from the resolved helpers; otherwise the steps match
        /// AddResolvedPatientDiagnosis, including returning the diagnosis's UniqID after Commit.
        /// </summary>
        public static Guid AddActivePatientDiagnosis(AgentInfo agentInfo, Guid personId, Guid encounterId, CodingSystemCode code)
        {

            using (DatabaseClient dbConnectionPatient = CreateDBHelpersDatabaseClient())
            {
                DiagnosisCollection diagCol = new DiagnosisCollection(agentInfo);

                Diagnosis diagnosis = diagCol.New();

                diagnosis.EnterpriseId = "00001";
                diagnosis.PracticeId = "0001";
                diagnosis.ProviderID = ProviderId;
                diagnosis.PersonId = personId;
                diagnosis.EncID = encounterId;

                diagnosis.DiagnosisCodeID = code.Code;
                diagnosis.Icd9cmCodeID = code.Code;
                diagnosis.DiagnosisCodeLibID = new Guid("8D667131-BC34-4F0D-B1B2-64BA2AE72CF4");
                diagnosis.Description = code.DisplayName;
                diagnosis.DateDiagnosed = "20071110";
                // This StatusID differs from the one used by AddPatientDiagnosis,
                // AddResolvedPatientDiagnosis and AddPatientDiagnosisForExclusion.
                diagnosis.StatusID = new Guid("234802C4-27DA-44CE-9ACF-7A8801418DC5");
                diagCol.AddToCollection(diagnosis);

                diagCol.Commit(dbConnectionPatient);

                return diagnosis.UniqID;
            }
        }

        /// <summary>
        /// AddPatientDiagnosisForExclusion
        /// </summary>
        /// <param name="personId">The patient's person id</param>
        /// <param name="encounterId">The encounter the diagnosis belongs to</param>
        /// <returns>The UniqID (as a System Guid) of the diagnosis that was added.</returns>
        public static Guid AddPatientDiagnosisForExclusion(AgentInfo agentInfo, Guid personId, Guid encounterId)
        {

            using (DatabaseClient dbConnectionPatient = CreateDBHelpersDatabaseClient())
            {
                DiagnosisCollection diagCol = new DiagnosisCollection(agentInfo);

                Diagnosis diagnosis = diagCol.New();

                diagnosis.EnterpriseId = "00001";
                diagnosis.PracticeId = "0001";
                diagnosis.ProviderID = ProviderId;
                diagnosis.PersonId = personId;
                diagnosis.EncID = encounterId;

                // Uses a fixed code with its own DiagnosisCodeLibID, different from the library
                // GUID that the other three helpers share. Both dates are set, as in the resolved
                // case.
                diagnosis.DiagnosisCodeID = "493";
                diagnosis.Icd9cmCodeID = "493";
                diagnosis.DiagnosisCodeLibID = new Guid("7193C8FC-6D05-4BF0-933D-083B09680C7B");
                diagnosis.Description = "athama";
                diagnosis.DateResolved = "20071115";
                diagnosis.DateDiagnosed = "20071110";
                diagnosis.StatusID = new Guid("58A4EDBD-B8A9-4469-92E4-2E23D6E51C98");
                diagCol.AddToCollection(diagnosis);

                diagCol.Commit(dbConnectionPatient);

                return diagnosis.UniqID;
            }
        }
        #endregion
    }
}
