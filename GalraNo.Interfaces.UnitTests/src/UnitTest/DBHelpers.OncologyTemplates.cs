/*
 * Test helpers that seed and clean up database rows for a test person across clinical, order,
 * immunization, billing and report tables. Each method opens its own DatabaseClient through
 * CreateDBHelpersDatabaseClient and disposes it at the end, so calls share no connection or state
 * beyond the hard-coded enterprise "00001" and practice "0001" values. Most Add helpers insert one
 * row with raw SQL; the matching Remove or Clear helper deletes every row in that table for the
 * person_id, whatever the encounter. Many of them catch any exception and only trace its message,
 * so the call returns normally even when the SQL fails. Other helpers build records through a
 * collection's New, AddToCollection and Commit sequence and let exceptions reach the test.
 */
using System;
using Rhino.Mocks;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DataModel.Display;
using GalraNo.Interfaces.DataModel.Orders;
using GalraNo.Interfaces.Controls.Results;
using GalraNo.Interfaces.Installation.EventFilter;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.DTL.Plugins;
using GalraNo.EMR.Data;
using GalraNo.Interfaces.IREMUpgrade;
using GalraNo.Data;
using GalraNo.EMR.Lab.BLL;
using GalraNo.EMR.Lab.BLL.Orders;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.BusinessEntity;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;
using Order = GalraNo.Interfaces.DataModel.Order;
using Template = GalraNo.Interfaces.DataModel.Template;


namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        /// <summary>
        /// Deletes every OB_postpartPregHx_extended_ row for the person. A failed delete is only
        /// traced, and zero matching rows is not an error.
        /// </summary>
        public static void ClearOBpostpartPregHxExtended(AgentInfo agentInfo, Guid personID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("DELETE from OB_postpartPregHx_extended_ where person_id = @personId ", new SmartParam("@personId", personID));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Removes the person's rows from fts_mr_coded_results_. As in the other Clear and Remove
        /// helpers, exceptions are written to the agent trace instead of being thrown.
        /// </summary>
        public static void ClearFtsMaster(AgentInfo agentInfo, Guid personID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("DELETE from fts_mr_coded_results_ where person_id = @personId ", new SmartParam("@personId", personID));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Creates a completed immunization order with one vaccine and adds it to the database
        /// </summary>
        public static Guid AddImmunizationOrderVaccine(AgentInfo agentInfo, Guid patientPersonId, Guid encounterId1, int vaccineId, string vaccineName)
        {
            // The manager, the order and the final add all use the agent's UserID and the
            // WinPhysician application. The order is created under enterprise "00001" and practice
            // "0001" for the given encounter.
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.WinPhysician);
            // Runs before NewOrder and AddNewOrder, so the thread slots labelled
            // "AddImmunizationOrder" are set before the order is built and saved.
            LabOrder.SetThreadDataSlots("AddImmunizationOrder", agentInfo);
            ImmunizationOrder immunizationOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.WinPhysician, "00001", "0001", encounterId1, null);
            // Passed by ref so the helper fills the same order object that AddNewOrder then saves.
            // The vaccine is recorded with source Physician and status "Completed".
            PopulateImmunizationOrder(ref immunizationOrder, agentInfo, VaccineSource.Physician, "Completed", vaccineId, vaccineName);
            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immunizationOrder);
            // The caller gets the OrderNumber of the saved order. It can pass that value to
            // RemoveImmunizationOrderVaccine to delete the vaccine rows under it.
            return immunizationOrder.OrderNumber;
        }

        /// <summary>
        /// Fills a newly created immunization order and adds one vaccine to it
        /// </summary>
        private static void PopulateImmunizationOrder(ref ImmunizationOrder immOrder,
            AgentInfo agentInfo,
            VaccineSource completionReason,
            string completionStatus,
            int vaccineId,
            string vaccineName)
        {
            // The provider, location and registry values are fixed, so every order built here
            // carries the same header.
            immOrder.OrderingProvider = "Jane Q. Sample MD MD";
            immOrder.OrderingProviderID = ProviderId;
            immOrder.TestLocation = "Main Office";
            immOrder.RegistryID = 0;
            // The order header status is always "Completed". The completionStatus argument only
            // reaches the vaccine record.
            immOrder.GalraNoStatus = "Completed"; 
            var immHeaderDetails = immOrder.OrderDetail;
            immHeaderDetails.OrderComment = "Order Level comment"; 
            immHeaderDetails.VerbalInd = false; 
            // Builds the single vaccine from the caller's id and name plus the fixed code "90371"
            // and fixed year, month and day arguments. Every order made here therefore holds
            // exactly one vaccine with the same code.
            var vaxDetails = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, vaccineId,
                                                                vaccineName, "90371", completionReason,
                                                                completionStatus,
                                                                false, 2009, 9, 25, false);
            // The vaccine goes into the header's Vaccines list after the header fields are set. No
            // save happens here; the caller commits the order.
            immHeaderDetails.Vaccines.Add(vaxDetails); 
        }

        /// <summary>
        /// Deletes only the Imm_order_vaccines rows for the order number. Other rows belonging to
        /// the order are left in place.
        /// </summary>
        public static void RemoveImmunizationOrderVaccine(AgentInfo agentInfo, Guid orderNum)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("DELETE from Imm_order_vaccines where order_num = @order_num ", new SmartParam("@order_num", orderNum));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Inserts one cancer_type_ row. Each call gets a new Guid seq_no, so repeated calls add
        /// more rows for the person instead of replacing one.
        /// </summary>
        public static void AddProcToCancerTypeTable(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string stagingCode, string tSnomedCode, string bonescanCode, string lymphStatusCode = null)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    // The staging, T and bone-scan codes are all stored with the literal code
                    // system 'SNOMED'. Both timestamps are fixed SQL literals, not the current
                    // time, and created_by and modified_by are 0.
                    dbClient.ExecuteNonQuery("INSERT INTO cancer_type_(enterprise_id, practice_id, person_id, seq_no, created_by, modified_by, create_timestamp, modify_timestamp, txt_snomed_staging_code, txt_staging_system, txt_bonescan_code_value, txt_bonescan_code_system, txt_t_snomed_code, txt_t_snomed_system, txt_n_snomed_code, encID ) " +
                                             "VALUES(@enterpriseId, @practiceId,@personId,@seqId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @stagingCode, 'SNOMED', @bonescanCode, 'SNOMED', @tSnomedCode, 'SNOMED', @lymphCode, @encId) ",
                                             new SmartParam("@seqId", Guid.NewGuid()),
                                             new SmartParam("@encId", encId),
                                             new SmartParam("@enterpriseId", "00001"),
                                             new SmartParam("@personId", personID),
                                             new SmartParam("@practiceId", practiceId),
                                             new SmartParam("@stagingCode", stagingCode),
                                             new SmartParam("@tSnomedCode", tSnomedCode),
                                             new SmartParam("@bonescanCode", bonescanCode),
                                             new SmartParam("@lymphCode", lymphStatusCode ?? string.Empty),
                                             new SmartParam("@providerId", providerId));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Clears all of the person's cancer_type_ rows in one statement, including rows for any
        /// encounter.
        /// </summary>
        public static void RemoveProcFromCancerTable(AgentInfo agentInfo, Guid personID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("DELETE from cancer_type_ where person_id = @personID ", new SmartParam("@personID", personID));

                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Adds an hpi_onc_followup_ row whose txt_dtLastRadtx code is the caller's value, with
        /// code system 'SNOMED' and the fixed timestamps used throughout this file.
        /// </summary>
        public static void AddProToHPIOncFollowupTable(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string code)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("INSERT INTO hpi_onc_followup_(enterprise_id, practice_id, person_id, created_by, modified_by, create_timestamp, modify_timestamp, txt_dtLastRadtx_code_value, txt_dtLastRadtx_code_system, enc_id ) " +
                                             "VALUES(@enterpriseId, @practiceId,@personId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @code, 'SNOMED', @encId) ",
                                             new SmartParam("@seqId", Guid.NewGuid()),
                                             new SmartParam("@encId", encId),
                                             new SmartParam("@enterpriseId", "00001"),
                                             new SmartParam("@personId", personID),
                                             new SmartParam("@code", code),
                                             new SmartParam("@practiceId", practiceId));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Deletes all hpi_onc_followup_ rows for the person. Failures are traced, not thrown.
        /// </summary>
        public static void RemoveProToHPIOncFollowupTable(AgentInfo agentInfo, Guid personID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("DELETE from hpi_onc_followup_ where person_id = @personID ", new SmartParam("@personID", personID));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Writes the code into a caller-chosen column of alerts_mrp_, which defaults to
        /// txt_research_code_value.
        /// </summary>
        public static void AddClinicalTrialInfo(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string code, string columnName = "txt_research_code_value")
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    // The column name is placed in brackets as an identifier, and any "]" is
                    // doubled so it stays inside those brackets. For example, "a]b" becomes
                    // [a]]b]. The value itself still goes through the @code parameter.
                    dbClient.ExecuteNonQuery("INSERT INTO alerts_mrp_(enterprise_id, practice_id, person_id, enc_id, created_by, modified_by, create_timestamp, modify_timestamp,[" + columnName.Replace("]", "]]") + "]) " +
                                             "VALUES(@enterpriseId, @practiceId,@personId,@encId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @code) ",
                                             new SmartParam("@encId", encId),
                                             new SmartParam("@enterpriseId", "00001"),
                                             new SmartParam("@personId", personID),
                                             new SmartParam("@code", code),
                                             new SmartParam("@practiceId", practiceId));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Removes every alerts_mrp_ row for the person, whichever column AddClinicalTrialInfo
        /// filled.
        /// </summary>
        public static void RemoveClinicalTrialInfo(AgentInfo agentInfo, Guid personID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("DELETE from alerts_mrp_ where person_id = @personID ", new SmartParam("@personID", personID));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Stores the code in txt_perform_status_code_val of hpi_onccolon_, tied to the given
        /// encounter.
        /// </summary>
        public static void AddECOGInfo(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string code)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("INSERT INTO hpi_onccolon_(enterprise_id, practice_id, person_id, enc_id, created_by, modified_by, create_timestamp, modify_timestamp, txt_perform_status_code_val) " +
                                             "VALUES(@enterpriseId, @practiceId,@personId,@encId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @code) ",
                                             new SmartParam("@encId", encId),
                                             new SmartParam("@enterpriseId", "00001"),
                                             new SmartParam("@personId", personID),
                                             new SmartParam("@code", code),
                                             new SmartParam("@practiceId", practiceId));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Deletes all of the person's hpi_onccolon_ rows, not only those added by AddECOGInfo.
        /// </summary>
        public static void RemoveECOGInfo(AgentInfo agentInfo, Guid personID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("DELETE from hpi_onccolon_ where person_id = @personID ", new SmartParam("@personID", personID));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }
        
        /// <summary>
        /// Adds a patient policy number record with a patient copay amount
        /// </summary>
        public static void AddPersonPayersPatPolNbrs(AgentInfo agentInfo, Guid personID, Guid insuredPresonId, Guid payerId, Guid personPayerId, string policyNum)
        {
            // No try/catch here, so a failed commit reaches the test. The DatabaseClient is passed
            // to Commit and disposed after the commit returns.
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                var personPayersPatPolNbrsCollection = new PersonPayersPatPolNbrsCollection(agentInfo);
                // The record is made through the collection's New, filled in, added to that same
                // collection and committed. Skipping AddToCollection would leave the record out of
                // the commit.
                PersonPayersPatPolNbrs personPayersPatPolNbrsNewRecord = personPayersPatPolNbrsCollection.New();
                personPayersPatPolNbrsNewRecord.InsuredPersonId = insuredPresonId;
                personPayersPatPolNbrsNewRecord.PersonId = personID;
                // The copay is always 20.00, whatever payer or policy is passed.
                personPayersPatPolNbrsNewRecord.PatientCopayAmt = 20.00;
                personPayersPatPolNbrsNewRecord.PayerId = payerId;
                personPayersPatPolNbrsNewRecord.PersonPayerId = personPayerId;
                personPayersPatPolNbrsNewRecord.PatientPolicyNbr = policyNum;

                personPayersPatPolNbrsCollection.AddToCollection(personPayersPatPolNbrsNewRecord);
                personPayersPatPolNbrsCollection.Commit(dbClient);
            }
        }

        /// <summary>
        /// Changes the person_id of a person record
        /// </summary>
        public static void UpdatePersonId(AgentInfo agentInfo, Guid personId, Guid newPersonId)
        {
            // The person row keeps its other columns and only gets the new key. Errors, such as a
            // key that already exists, are not caught.
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("UPDATE person set person_id =@newPersonID where person_id = @personID ", new SmartParam("@personID", personId),new SmartParam("@newPersonID", newPersonId));
            }
        }

        public static Guid AddReferralOrderInTemplate(AgentInfo agentInfo, Guid personId, Guid encounterID, Guid recipientId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The referral order is committed before the template row is built, and the
                // template then reads ord.SeqNo after that commit.
                var  orders= new OrderCollection(agentInfo);
                Order ord = orders.New();
                ord.EnterpriseId = "00001";
                ord.PracticeId = "0001";
                ord.PersonId = personId;
                ord.EncId = encounterID;
                ord.ReferToRecipientId = recipientId;
                ord.ReferToRecipient = "Unit, Test";
                // Formatted as yyyyMMdd: four-digit year, two-digit month, two-digit day, with no
                // separators. The time is a fixed string.
                ord.OrderedDate = DateTime.Now.ToString("yyyyMMdd");
                ord.OrderedTime = "4:11 PM";
                // The ordering provider key comes from a provider lookup by the names "UnitTests"
                // and "Interfaces". The display name is built from the same two names as
                // "UnitTests, Interfaces".
                ord.OrderedByKey = getProviderId("UnitTests", "Interfaces").ToString();
                ord.OrderedBy = string.Format("{0}, {1}", "UnitTests", "Interfaces");
                ord.CodeText = "rash";
                ord.CodeValue = "310.2";
                ord.Notes = "Rash has uneven redness, is textured.";
                ord.ServicesRequested = "Evaluate and treat. Diagnostic testing. Surgery.";
                ord.ActionReasonCode = "Skin disorder";
                orders.AddToCollection(ord);
                orders.Commit(dbClient);
            
                var templates = new TemplateCollection(agentInfo);
                // Creates a row in the order_management_data template. Unlike the order, it takes
                // its practice_id from the agent's "Practice_Id" option instead of the fixed
                // "0001".
                Template templateForOrder = templates.New("order_management_data");
                templateForOrder["enterprise_id"] = "00001";
                templateForOrder["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                templateForOrder["created_by"] = 0;
                templateForOrder["modified_by"] = 0;
                templateForOrder["person_id"] = personId;
                // The encounter, recipient and order ids are stored as strings in the txt_
                // columns, linking this template row to the order committed above.
                templateForOrder["txt_order_enc_id"] = encounterID.ToString();
                templateForOrder["txt_refer_to_provider_id"] = recipientId.ToString();
                templateForOrder["txt_act_text_display"] = ord.Notes ;
                templateForOrder["txt_order_id"] = ord.SeqNo.ToString();
                templateForOrder["txt_actstatus"] = "ordered";
                templates.AddToCollection(templateForOrder);
                templates.Commit(dbClient);
                // The order's SeqNo is returned, the same value written to txt_order_id.
                return ord.SeqNo;
            }
        }

        public static Guid AddAttachmentToTemplateOrder(AgentInfo agentInfo,Guid orderId, Guid attachmentId, string sourceTable, Guid personId, Guid encounterId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // Builds one attachment of type "Referral" that links attachmentId from
                // sourceTable to orderId. The returned UniqId is read after the commit.
                var orderAttachments = new OrderAttachmentCollection(agentInfo);
                OrderAttachment oa = orderAttachments.New();
                oa.EnterpriseId = "00001";
                oa.PracticeId = "0001";
                oa.PersonId = personId;
                oa.EncounterId = encounterId;
                oa.OrderId = orderId;
                oa.SourceTable = sourceTable;
                oa.AttachmentId = attachmentId;
                oa.OrderType = "Referral";
                orderAttachments.AddToCollection(oa);
                orderAttachments.Commit(dbClient);
                return oa.UniqId;
            }
        }

        public static SmartDataTable GetOBRComment(AgentInfo agentInfo, Guid personId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // Reads the lab_nor order_num for the person and converts it to a Guid. That value
                // then selects the lab_order_tests rows.
                var orderNum = dbClient.ExecuteSmartValue("SELECT order_num FROM lab_nor WHERE person_id = @person_id", new SmartParam("@person_id", personId)).GetSysGuid();
                // Loads every column of the order's lab_order_tests rows into a SmartDataTable
                // opened with Concurrency.Update, using the same DatabaseClient.
                return new SmartDataTable("SELECT * FROM lab_order_tests WHERE order_num = @order_num", dbClient, Concurrency.Update, new SmartParam("@order_num", orderNum));
            }
        }

        /// <summary>
        /// bmi defaults to "30" and painScorLoinc to an empty string. Weight, height, bmi_percent
        /// and the vital-signs date are fixed literals in the SQL, so only the blood pressures, bmi
        /// and pain score vary per call.
        /// </summary>
        public static void AddVitalSign(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string bpDiastolic, string bpSystolic, string bmi = "30", string painScorLoinc = "")
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    // A new Guid seq_no is used each time, so calling twice for one encounter
                    // stores two vital-sign rows.
                    dbClient.ExecuteNonQuery("INSERT INTO vital_signs_(enterprise_id, practice_id, person_id, enc_id, seq_no, created_by, modified_by, create_timestamp, modify_timestamp, bp_diastolic, bp_systolic, BMI_calc, vitalsignsdate, weight_kg, height_Cm, bmi_percent,painScore_LOINC) " +
                                             "VALUES(@enterpriseId, @practiceId,@personId,@encId, @seqNo, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @bp_diastolic, @bp_systolic, @bmi, '20070609', '100', '170', '30',@painScorLoinc) ",
                                             new SmartParam("@encId", encId),
                                             new SmartParam("@seqNo", Guid.NewGuid()),
                                             new SmartParam("@enterpriseId", "00001"),
                                             new SmartParam("@personId", personID),
                                             new SmartParam("@bp_diastolic", bpDiastolic),
                                             new SmartParam("@bp_systolic", bpSystolic),
                                             new SmartParam("@practiceId", practiceId),
                                             new SmartParam("@bmi", bmi),
                                             new SmartParam("@painScorLoinc", painScorLoinc));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Deletes every vital_signs_ row for the person across all encounters.
        /// </summary>
        public static void RemoveVitalSign(AgentInfo agentInfo, Guid personID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("DELETE from vital_signs_ where person_id = @personID ", new SmartParam("@personID", personID));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Inserts a completed order_ row with fixed date strings, enterprise "00001" and practice
        /// "0001". There is no try/catch, so SQL errors reach the caller.
        /// </summary>
        public static void InsertOrder(AgentInfo agentInfo, Guid personId, Guid encounterID, string actText, string actClass, string actSubClass, string codeValue, string codeSystem = "SNOMED", string actMood = null, string obsValue = null)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(
                    "INSERT INTO order_(enterprise_id, practice_id, person_id, created_by, seq_no, create_timestamp, modified_by, modify_timestamp,acttext, encounterDate, actStatus, actclass, actSubClass,encounterID, ordereddate, completeddate, code_value, code_system, actmood, obsValue)" +
                    "VALUES (@enterpriseId, @practiceId, @personId, 0, @seqNo, CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), @actText,'20100125', 'completed', @actClass, @actSubClass, @encounterId, '20100125', '20100125', @codeValue, @codeSystem, @actMood, @obsValue)",
                    new SmartParam("@enterpriseId", "00001"), new SmartParam("@personId", personId),
                    new SmartParam("@seqNo", Guid.NewGuid()), new SmartParam("@practiceId", "0001"),
                    new SmartParam("@encounterId", encounterID), new SmartParam("@actText", actText),
                    new SmartParam("@actClass", actClass), new SmartParam("@actSubClass", actSubClass),
                    new SmartParam("@codeValue", codeValue), new SmartParam("@codeSystem", codeSystem),
                    new SmartParam("@actMood", actMood ?? string.Empty),
                    new SmartParam("@obsValue", obsValue ?? string.Empty));
            }
        }

        public static Guid AddPDFReport(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            var result = Guid.Empty;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The path is relative, so TestFiles\Test-2.pdf is resolved against the process
                // working directory. Its bytes become the report content.
                byte[] pdfFileContents = System.IO.File.ReadAllBytes(@"TestFiles\Test-2.pdf");
                // The report is attached to the first encounter the collection loads for
                // encounterID.
                var eC = new EncounterCollection(agentInfo, encounterID, false);
                var repColl = new ReportCollection(agentInfo, eC[0]);

                Report newReport = repColl.New();
                // The file name is built from the new report's ReportID, for example
                // "<ReportID>.pdf". ReportID is read right after New, before the commit.
                newReport.ReportFile = string.Format("{0}.pdf", newReport.ReportID.ToString());
                newReport.ReportDescription = "UnitTests_PDF_Document";
                newReport.Content = pdfFileContents;
                newReport.ReportName = "test.rpt";
                repColl.AddToCollection(newReport);
                repColl.Commit(dbClient);
                // The ReportID read after the commit is returned. An exception on the way
                // propagates, so the Guid.Empty start value is only a default.
                result = newReport.ReportID;
            }
            return result;
        }

        /// <summary>
        /// Overload that stores a device model name instead of actMood and obsValue. For a call
        /// with nine arguments such as InsertOrder(a, p, e, "t", "c", "s", "123", "dev", "SNOMED"),
        /// C# picks this overload, because the other would need its obsValue default while this one
        /// needs no defaults.
        /// </summary>
        public static void InsertOrder(AgentInfo agentInfo, Guid personId, Guid encounterID, string actText, string actClass, string actSubClass, string codeValue, string deviceName, string codeSystem)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // Uses the same fixed completed status, dates, enterprise and practice as the
                // other overload. Here codeSystem has no default.
                dbClient.ExecuteNonQuery(
                    "INSERT INTO order_(enterprise_id, practice_id, person_id, created_by, seq_no, create_timestamp, modified_by, modify_timestamp,acttext, encounterDate, actStatus, actclass, actSubClass,encounterID, ordereddate, completeddate, code_value, code_system, deviceModelName)" +
                    "VALUES (@enterpriseId, @practiceId, @personId, 0, @seqNo, CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), @actText,'20100125', 'completed', @actClass, @actSubClass, @encounterId, '20100125', '20100125', @codeValue, @codeSystem, @deviceModelName)",
                    new SmartParam("@enterpriseId", "00001"), new SmartParam("@personId", personId),
                    new SmartParam("@seqNo", Guid.NewGuid()), new SmartParam("@practiceId", "0001"),
                    new SmartParam("@encounterId", encounterID), new SmartParam("@actText", actText),
                    new SmartParam("@actClass", actClass), new SmartParam("@actSubClass", actSubClass),
                    new SmartParam("@codeValue", codeValue), new SmartParam("@codeSystem", codeSystem),
                    new SmartParam("@deviceModelName", deviceName)
                    );
            }
        }

        public static void AddPedsNutrition1To4(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string dtfCode)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("INSERT INTO SHx_peds_nutrition_1_4_(enterprise_id, practice_id, person_id, enc_id, created_by, modified_by, create_timestamp, modify_timestamp, txt_dtf_code, txt_dtf_code_system) " +
                                             "VALUES(@enterpriseId, @practiceId,@personId,@encId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @dtfCode, 'SNOMED') ",
                                             new SmartParam("@encId", encId),
                                             new SmartParam("@seqNo", Guid.NewGuid()),
                                             new SmartParam("@enterpriseId", "00001"),
                                             new SmartParam("@personId", personID),
                                             new SmartParam("@practiceId", practiceId),
                                             new SmartParam("@dtfCode", dtfCode));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Same insert as AddPedsNutrition1To4, but into the 5–10 table.
        /// </summary>
        public static void AddPedsNutrition5To10(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string dtfCode)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    dbClient.ExecuteNonQuery("INSERT INTO SHx_peds_nutrition_5_10_(enterprise_id, practice_id, person_id, enc_id, created_by, modified_by, create_timestamp, modify_timestamp, txt_dtf_code, txt_dtf_code_system) " +
                                             "VALUES(@enterpriseId, @practiceId,@personId,@encId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @dtfCode, 'SNOMED') ",
                                             new SmartParam("@encId", encId),
                                             new SmartParam("@seqNo", Guid.NewGuid()),
                                             new SmartParam("@enterpriseId", "00001"),
                                             new SmartParam("@personId", personID),
                                             new SmartParam("@practiceId", practiceId),
                                             new SmartParam("@dtfCode", dtfCode));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Clears both nutrition tables that the two Add helpers fill.
        /// </summary>
        public static void RemovePedsNutritionInfo(AgentInfo agentInfo, Guid personID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                try
                {
                    // Both deletes share one try block, so if this first delete throws, the 1–4
                    // delete is skipped and only the message is traced.
                    dbClient.ExecuteNonQuery("DELETE from SHx_peds_nutrition_5_10_ where person_id = @personID ", new SmartParam("@personID", personID));
                    dbClient.ExecuteNonQuery("DELETE from SHx_peds_nutrition_1_4_ where person_id = @personID ", new SmartParam("@personID", personID));
                }
                catch (Exception ex)
                {
                    agentInfo.Trace(ex.Message);
                }
            }
        }

        /// <summary>
        /// Takes the person id as a string and counts that person's imported_immunizations rows.
        /// count starts at 0 and is overwritten by the query result.
        /// </summary>
        public static int GetCountfromImportedImmunizations(string personId)
        {
            int count = 0;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                count = dbClient.ExecuteSmartValue("select count(*) from imported_immunizations where person_id=@personId ", new SmartParam("@personId", personId)).GetInt32Safe();
            }
            return count;
        }
    }
}
