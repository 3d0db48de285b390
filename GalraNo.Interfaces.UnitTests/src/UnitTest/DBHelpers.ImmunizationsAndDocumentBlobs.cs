/*
 * Test-support helpers that seed an EMR database with fixture data and read some of it back.
 * Encounter-level clinical records (functional status, cognitive status, a referral) are written
 * as named templates through TemplateCollection and committed over a client from
 * CreateDBHelpersDatabaseClient. Lab and immunization orders are built in memory and saved through
 * order managers; the immunization order gets its vaccines from four populate helpers that append
 * to one shared ImmunizationDetail. Documents are written by raw SQL as three rows sharing one new
 * id, and later calls check or update those rows by that id. The raw SQL and order calls use the
 * fixed enterprise "00001" and practice "0001", while the template records take the practice from
 * the agent's Practice_Id option.
 */
using System;
using System.Globalization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Lab.BLL.Orders;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.BusinessEntity.Compendium;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;
using GalraNo.Hie.Gateway.Contracts.HIM;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        /// <summary>
        /// Writes two template records to the encounter, each through its own TemplateCollection
        /// and commit on the shared client dc. encs[0] assumes the encounter lookup returned at
        /// least one row, so an unknown encounter id fails at that index.
        /// </summary>
        private static void AddFunctionalStatus2(AgentInfo agentInfo, Guid personId, Guid encounterId)
        {
            using (DatabaseClient dc = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                EncounterCollection encs = new EncounterCollection(agentInfo, encounterId, false);

                // AAO (add to collection)
                TemplateCollection functionalStatusses = new TemplateCollection(agentInfo, encs[0]);
                // New picks the template by name, but the record is stored only after
                // AddToCollection and Commit on dc.
                Template functionalStatus = functionalStatusses.New("functional_limitations");
                functionalStatus["enterprise_id"] = "00001";
                functionalStatus["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                // Guid ids are converted through NGValue.GetSysGuid before being stored; person_id
                // and enc_id get the same treatment in every template record in this file.
                functionalStatus["person_id"] = new NGValue(personId).GetSysGuid();
                // created_by and modified_by are 0 in every template record and every SQL insert
                // in this file.
                functionalStatus["created_by"] = 0;
                functionalStatus["modified_by"] = 0;
                functionalStatus["enc_id"] = new NGValue(encounterId).GetSysGuid();
                functionalStatus["opt_climb_stairs"] = "1";
                functionalStatus["opt_in_out_car"] = "1";
                functionalStatusses.AddToCollection(functionalStatus);
                functionalStatusses.Commit(dc);

                // A fresh collection is built for the second template, so committing it does not
                // resend the first record. The variable names are reused even though this record
                // is a different template.
                functionalStatusses = new TemplateCollection(agentInfo, encs[0]);
                functionalStatus = functionalStatusses.New("hpi_oncgastric");
                functionalStatus["enterprise_id"] = "00001";
                functionalStatus["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                functionalStatus["person_id"] = new NGValue(personId).GetSysGuid();
                functionalStatus["created_by"] = 0;
                functionalStatus["modified_by"] = 0;
                functionalStatus["enc_id"] = new NGValue(encounterId).GetSysGuid();
                functionalStatus["opt_perform_status"] = "2";
                functionalStatusses.AddToCollection(functionalStatus);
                functionalStatusses.Commit(dc);
            }
        }

        /// <summary>
        /// Writes three template records to the encounter in the order the section comments name,
        /// committing each one separately over the same client. As above, encs[0] requires the
        /// encounter to exist.
        /// </summary>
        private static void AddCognitiveStatus(AgentInfo agentInfo, Guid personId, Guid encounterId)
        {
            using (DatabaseClient dc = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                EncounterCollection encs = new EncounterCollection(agentInfo, encounterId, false);
                
                // MMSE
                TemplateCollection cognitiveStatusses = new TemplateCollection(agentInfo, encs[0]);
                Template cognitiveStatus = cognitiveStatusses.New("cognitive_assessment");
                cognitiveStatus["enterprise_id"] = "00001";
                cognitiveStatus["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                cognitiveStatus["person_id"] = new NGValue(personId).GetSysGuid();
                cognitiveStatus["created_by"] = 0;
                cognitiveStatus["modified_by"] = 0;
                cognitiveStatus["enc_id"] = new NGValue(encounterId).GetSysGuid();
                // Field values are passed as strings even when they hold numbers, as "11" is here.
                cognitiveStatus["txt_num_correct"] = "11";
                cognitiveStatusses.AddToCollection(cognitiveStatus);
                cognitiveStatusses.Commit(dc);

                // PTQ
                cognitiveStatusses = new TemplateCollection(agentInfo, encs[0]);
                cognitiveStatus = cognitiveStatusses.New("pe_neurological");
                cognitiveStatus["enterprise_id"] = "00001";
                cognitiveStatus["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                cognitiveStatus["person_id"] = new NGValue(personId).GetSysGuid();
                cognitiveStatus["created_by"] = 0;
                cognitiveStatus["modified_by"] = 0;
                cognitiveStatus["enc_id"] = new NGValue(encounterId).GetSysGuid();
                cognitiveStatus["cognitive"] = "Y";
                cognitiveStatus["chk_locnor"] = "Y";
                cognitiveStatus["cog1"] = "Oriented x 4";
                cognitiveStatus["cog2"] = "Comatose.";
                cognitiveStatusses.AddToCollection(cognitiveStatus);
                cognitiveStatusses.Commit(dc);

                // PHQ9
                cognitiveStatusses = new TemplateCollection(agentInfo, encs[0]);
                cognitiveStatus = cognitiveStatusses.New("pe_psych");
                cognitiveStatus["enterprise_id"] = "00001";
                cognitiveStatus["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                cognitiveStatus["person_id"] = new NGValue(personId).GetSysGuid();
                cognitiveStatus["created_by"] = 0;
                cognitiveStatus["modified_by"] = 0;
                cognitiveStatus["enc_id"] = new NGValue(encounterId).GetSysGuid();
                cognitiveStatus["rb_oriented"] = "2";
                cognitiveStatus["rb_orienttime"] = "1";
                cognitiveStatus["rb_orientplace"] = "1";
                cognitiveStatus["rb_orientperson"] = "2";
                cognitiveStatus["opt_situation"] = "2";
                cognitiveStatusses.AddToCollection(cognitiveStatus);
                cognitiveStatusses.Commit(dc);
            }
        }

        /// <summary>
        /// Writes one "order" template record for the encounter. The caller's diagnosis code and
        /// description are copied verbatim into actDiagnosisCode and actDiagnosis, and those two
        /// fields are the only ones that vary between calls.
        /// </summary>
        private static void AddPlanOfCareReferral(AgentInfo agentInfo, Guid personId, Guid encounterId, string diagnosisCode, string diagnosisCodeDescription)
        {
            using (DatabaseClient dc = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                EncounterCollection encs = new EncounterCollection(agentInfo, encounterId, false);


                TemplateCollection planOfCareReferrals = new TemplateCollection(agentInfo, encs[0]);
                Template planOfCareReferral = planOfCareReferrals.New("order");
                planOfCareReferral["enterprise_id"] = "00001";
                planOfCareReferral["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                planOfCareReferral["person_id"] = new NGValue(personId).GetSysGuid();
                planOfCareReferral["created_by"] = 0;
                planOfCareReferral["modified_by"] = 0;
                // Unlike the status templates, this template keys the encounter as encounterID
                // rather than enc_id.
                planOfCareReferral["encounterID"] = new NGValue(encounterId).GetSysGuid();


                planOfCareReferral["actText"] = "Dr John Doe";
                planOfCareReferral["actStatus"] = "ordered";
                planOfCareReferral["actClass"] = "REFR";
                planOfCareReferral["actMood"] = "ORD";
                planOfCareReferral["actDiagnosisCode"] = diagnosisCode;
                planOfCareReferral["actDiagnosis"] = diagnosisCodeDescription;
                planOfCareReferral["orderedBy"] = "Carl B. Ostrander MD MD";
                // orderedByKey holds the shared DBHelpers.ProviderId as text, so this referral and
                // the immunization order below point at the same provider.
                planOfCareReferral["orderedByKey"] = DBHelpers.ProviderId.ToString();
                // The order date and time are kept as two fixed strings in separate formats, not
                // as a DateTime.
                planOfCareReferral["orderedDate"] = "20070925";
                planOfCareReferral["orderedTime"] = "1:53 PM";

                planOfCareReferrals.AddToCollection(planOfCareReferral);
                planOfCareReferrals.Commit(dc);
            }
        }
       
        /// <summary>
        /// Creates an X-ray order holding one chest test and returns the id of that test, not the
        /// order. The order comes from the static GalraNoOrderManager.NewOrder and is saved through
        /// the manager instance created on the line before it.
        /// </summary>
        private static Guid AddFutureLabOrder(AgentInfo agentInfo, Guid personId, Encounter enc)
        {
            GalraNoOrderManager galraNoOrderManager = new GalraNoOrderManager(agentInfo.UserID, GalraNo.EMR.Lab.Common.Application.Ambulatory);
            GalraNo.EMR.Lab.Common.BusinessEntity.Orders.LabOrder order = GalraNoOrderManager.NewOrder(agentInfo.UserID, GalraNo.EMR.Lab.Common.Application.Ambulatory, "00001", "0001", enc.EncId, OrderType.Xray);
            OrderedTest orderedTest = order.NewTest(new LabTest(GalraNoOrder.GalraNoLab, GalraNoOrder.GalraNoLabName, "71010", "Chest X-Ray") { OrderType = OrderType.Xray, CodingSystem = CodingSystem.Cpt4.Name });
            // ScheduleDate comes from DateTime.Now, so the stored value changes on every run and
            // lies ten days past the moment the fixture is created.
            orderedTest.ScheduleDate = DateTime.Now.AddDays(10);
            // The test code and its code system are also set on the ordered test. The LabTest
            // passed to NewTest gets CodingSystem.Cpt4.Name, while LabTestCodeSystem here gets
            // CodingSystem.Cpt4.Identifier.
            orderedTest.LabTestCode = "71010";
            orderedTest.LabTestCodeSystem = CodingSystem.Cpt4.Identifier;
            orderedTest.Specimen.SourceBodySite = "chest";

            // The test is added to OrderedTests explicitly before saving. AddNewOrder then stores
            // the order under "00001"/"0001" with "EST" as its time zone argument.
            order.OrderDetail.OrderedTests.Add(orderedTest);
            galraNoOrderManager.AddNewOrder("00001", "0001", "EST", order);
            // OrderedTestID is read after AddNewOrder has run.
            return orderedTest.OrderedTestID;
        }

       
        /// <summary>
        /// Add immunization order into a enc. This enc will be used later to generate immunization file.
        /// </summary>
        /// <param name="agentInfo">agent info</param>
        /// <param name="personid">person Id</param>
        /// <param name="encounterId">Encounter id</param>
        /// <param name="type">Order type</param>
        /// <returns>Order number</returns>
        public static Guid AddImmunizationOrder(AgentInfo agentInfo, Guid personid, Guid encounterId, string type, out Guid[] vaccineIds)
        {
            // Holds Guid.Empty only until the saved order's number is read below.
            Guid retOrder = Guid.Empty;
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, GalraNo.EMR.Lab.Common.Application.Ambulatory);
            // Thread data slots are set under the key "AddImmunizationOrder" before the order is
            // created and freed with the same key after it is saved. These two calls must stay
            // paired and keep the same key.
            GalraNo.Interfaces.DataModel.LabOrder.SetThreadDataSlots("AddImmunizationOrder", agentInfo);
            // The order is created for the given encounter id under enterprise "00001" and
            // practice "0001".
            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, GalraNo.EMR.Lab.Common.Application.Ambulatory, "00001", "0001", encounterId, null);
            immOrder.OrderingProvider = "Carl B. Ostrander MD MD";
            immOrder.OrderingProviderID = DBHelpers.ProviderId;
            immOrder.TestLocation = "Main Office";
            immOrder.RegistryID = 7777;
            immOrder.OrderStatus = OrderStatus.Ordered;
            immOrder.GalraNoStatus = "Ordered";
            // immOrderDetail is the order's own detail object, so vaccines added to it by the
            // populate helpers end up on the order that is saved.
            ImmunizationDetail immOrderDetail = immOrder.OrderDetail;
            immOrderDetail.OrderComment = "Order Level comment";
            immOrderDetail.VerbalInd = false;

            // The array has exactly eight slots, one for each populate call below. Indexes 0–4
            // hold the default-info vaccines with statuses completed, Partially Administered,
            // Excluded, Refused and Not Administered. Index 5 holds Ordered, 6 holds scheduled and
            // 7 holds Cancelled. Adding a vaccine means growing the array.
            vaccineIds = new Guid[8];
            // Each populate call makes a vaccine through immOrder.NewVaccine, appends it to
            // immOrderDetail.Vaccines and returns its VaccineID. The detail's vaccine list
            // therefore ends up in the same order as vaccineIds.
            vaccineIds[0] = PopulateImmunizationDefaultInfo(ref immOrder, agentInfo, "Default info Vaccine", ref immOrderDetail, "completed");
            vaccineIds[1] = PopulateImmunizationDefaultInfo(ref immOrder, agentInfo, "Default info Vaccine1", ref immOrderDetail, "Partially Administered");
            vaccineIds[2] = PopulateImmunizationDefaultInfo(ref immOrder, agentInfo, "Default info Vaccine2", ref immOrderDetail, "Excluded");
            vaccineIds[3] = PopulateImmunizationDefaultInfo(ref immOrder, agentInfo, "Default info Vaccine3", ref immOrderDetail, "Refused");
            vaccineIds[4] = PopulateImmunizationDefaultInfo(ref immOrder, agentInfo, "Default info Vaccine4", ref immOrderDetail, "Not Administered");
            vaccineIds[5] = PopulateImmunizationOrdered(ref immOrder, agentInfo, ref immOrderDetail);
            vaccineIds[6] = PopulateImmunizationOrderScheduled(ref immOrder, agentInfo, ref immOrderDetail);
            vaccineIds[7] = PopulateImmunizationOrderCancelled(ref immOrder, agentInfo, ref immOrderDetail);

            // The order is saved once, after all eight vaccines are on the detail, using the
            // agent's time zone. OrderNumber is read only after the save.
            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);
            retOrder = immOrder.OrderNumber;
            GalraNo.Interfaces.DataModel.LabOrder.FreeThreadDataSlots("AddImmunizationOrder", agentInfo);
            return retOrder;
        }

        /// <summary>
        /// PopulateImmunizationDefaultInfo
        /// </summary>
        /// <param name="immOrder"></param>
        /// <param name="agentInfo"></param>
        /// <param name="vaccineName"></param>
        /// <param name="immOrderDetail"></param>
        /// <param name="status"></param>
        /// <returns></returns>
        private static Guid PopulateImmunizationDefaultInfo(ref ImmunizationOrder immOrder, AgentInfo agentInfo, string vaccineName, ref ImmunizationDetail immOrderDetail, string status)
        {
            // Builds one default-info vaccine whose name and status come from the caller. The
            // Vaccine is constructed with -2 and its CVXCode is also set to -2, whereas the other
            // three helpers use a parameterless Vaccine with CVXCode 30.
            Vaccine newvaccine = new Vaccine(-2);
            newvaccine.VFCIndicator = true;
            newvaccine.IsLotActive = true;
            newvaccine.Name = vaccineName;
            newvaccine.CVXCode = -2;
            OrderedVaccine newOrderedVaccine = immOrder.NewVaccine(newvaccine);
            newOrderedVaccine.AdminBy = agentInfo.UserID;
            // The sequence, administration day/month/year, CPT4 code, dose and units are the same
            // fixed literals in all four populate helpers.
            newOrderedVaccine.VaccineSequence = "1";
            newOrderedVaccine.AdminDay = 25;
            newOrderedVaccine.AdminMonth = 9;
            newOrderedVaccine.AdminYear = 2011;
            newOrderedVaccine.CPT4Code = "90371";
            newOrderedVaccine.Dose = 0.5M;
            newOrderedVaccine.UnitCode = "ml";
            newOrderedVaccine.Units = "milliliter";
            // Historical is used only by this helper; the other three set
            // VaccineSource.Administered.
            newOrderedVaccine.VaccineSource = VaccineSource.Historical;
            // The comment is built from the name, so "Default info Vaccine1" gives "Default info
            // Vaccine1 comment".
            newOrderedVaccine.Comment = vaccineName + " comment";
            newOrderedVaccine.Strength = "A1";
            newOrderedVaccine.PrimaryLotNumber = "Lot79";
            // DateTime.Parse uses the invariant culture, so "9/25/2011" reads as 25 September
            // whatever the culture of the machine running the tests.
            newOrderedVaccine.ExpirationDate = DateTime.Parse("9/25/2011 10:00:00 AM", CultureInfo.InvariantCulture);
            // Manufacturer is written through directly, so the OrderedVaccine returned by
            // NewVaccine must already carry a Manufacturer object.
            newOrderedVaccine.Manufacturer.Number = 1;
            newOrderedVaccine.Manufacturer.MVXCode = "M666";
            newOrderedVaccine.Manufacturer.Name = "Merck";
            // Status is copied as given, including its casing. The five callers pass "completed",
            // "Partially Administered", "Excluded", "Refused" and "Not Administered".
            newOrderedVaccine.Status = status;
            newOrderedVaccine.RouteCode = "IM";
            newOrderedVaccine.Route = "Intramuscular";
            newOrderedVaccine.SiteCode = "LT";
            newOrderedVaccine.Site = "Left Thigh";
            newOrderedVaccine.VFCCode = "V01";
            // AdminByPerson is set only in this helper.
            newOrderedVaccine.AdminByPerson = "0";
            newOrderedVaccine.VFCDate = DateTime.Parse("9/25/2011 10:00:00 AM", CultureInfo.InvariantCulture);
            // The vaccine is appended before its id is returned, so the returned id always refers
            // to a vaccine already on the detail.
            immOrderDetail.Vaccines.Add(newOrderedVaccine);
            return newOrderedVaccine.VaccineID;
        }

        /// <summary>
        /// PopulateImmunizationOrdered
        /// </summary>
        /// <param name="immOrder"></param>
        /// <param name="agentInfo"></param>
        /// <param name="immOrderDetail"></param>
        /// <returns></returns>
        private static Guid PopulateImmunizationOrdered(ref ImmunizationOrder immOrder, AgentInfo agentInfo, ref ImmunizationDetail immOrderDetail)
        {
            // Builds the vaccine with status "Ordered" that fills slot 5. This helper and the next
            // two differ only in the vaccine Name and the Status string. The names carry suffixes
            // 1 and 2 in those helpers, so the three vaccines do not share a name.
            Vaccine newvaccine = new Vaccine();
            newvaccine.VFCIndicator = true;
            newvaccine.IsLotActive = true;
            newvaccine.CVXCode = 30;
            newvaccine.Name = "hepatitis B immune globulin";
            OrderedVaccine newOrderedVaccine = immOrder.NewVaccine(newvaccine);
            newOrderedVaccine.AdminBy = agentInfo.UserID;
            newOrderedVaccine.VaccineSequence = "1";
            newOrderedVaccine.AdminDay = 25;
            newOrderedVaccine.AdminMonth = 9;
            newOrderedVaccine.AdminYear = 2011;
            newOrderedVaccine.CPT4Code = "90371";
            newOrderedVaccine.Dose = 0.5M;
            newOrderedVaccine.UnitCode = "ml";
            newOrderedVaccine.Units = "milliliter";
            newOrderedVaccine.VaccineSource = VaccineSource.Administered;
            newOrderedVaccine.Comment = "Hepatatis vaccine comment";
            newOrderedVaccine.Strength = "A1";
            newOrderedVaccine.PrimaryLotNumber = "Lot79";
            newOrderedVaccine.ExpirationDate = DateTime.Parse("9/25/2011 10:00:00 AM", CultureInfo.InvariantCulture);
            newOrderedVaccine.Manufacturer.Number = 1;
            newOrderedVaccine.Manufacturer.MVXCode = "M666";
            newOrderedVaccine.Manufacturer.Name = "Merck";
            // Status strings differ in casing across the helpers ("Ordered", "scheduled",
            // "Cancelled"), and anything that matches on status sees them exactly as written.
            newOrderedVaccine.Status = "Ordered";
            newOrderedVaccine.RouteCode = "IM";
            newOrderedVaccine.Route = "Intramuscular";
            newOrderedVaccine.SiteCode = "LT";
            newOrderedVaccine.Site = "Left Thigh";
            newOrderedVaccine.VFCCode = "V01";
            newOrderedVaccine.VFCDate = DateTime.Parse("9/25/2011 10:00:00 AM", CultureInfo.InvariantCulture);
            immOrderDetail.Vaccines.Add(newOrderedVaccine);
            return newOrderedVaccine.VaccineID;
        }


        /// <summary>
        /// Same as PopulateImmunizationOrdered except for the name suffix "1" and Status
        /// "scheduled". It fills slot 6 of vaccineIds.
        /// </summary>
        private static Guid PopulateImmunizationOrderScheduled(ref ImmunizationOrder immOrder, AgentInfo agentInfo, ref ImmunizationDetail immOrderDetail)
        {
            Vaccine newvaccine = new Vaccine();
            newvaccine.VFCIndicator = true;
            newvaccine.IsLotActive = true;
            newvaccine.CVXCode = 30;
            newvaccine.Name = "hepatitis B immune globulin1";
            OrderedVaccine newOrderedVaccine = immOrder.NewVaccine(newvaccine);
            newOrderedVaccine.AdminBy = agentInfo.UserID;
            newOrderedVaccine.VaccineSequence = "1";
            newOrderedVaccine.AdminDay = 25;
            newOrderedVaccine.AdminMonth = 9;
            newOrderedVaccine.AdminYear = 2011;
            newOrderedVaccine.CPT4Code = "90371";
            newOrderedVaccine.Dose = 0.5M;
            newOrderedVaccine.UnitCode = "ml";
            newOrderedVaccine.Units = "milliliter";
            newOrderedVaccine.VaccineSource = VaccineSource.Administered;
            newOrderedVaccine.Comment = "Hepatatis vaccine comment";
            newOrderedVaccine.Strength = "A1";
            newOrderedVaccine.PrimaryLotNumber = "Lot79";
            newOrderedVaccine.ExpirationDate = DateTime.Parse("9/25/2011 10:00:00 AM", CultureInfo.InvariantCulture);
            newOrderedVaccine.Manufacturer.Number = 1;
            newOrderedVaccine.Manufacturer.MVXCode = "M666";
            newOrderedVaccine.Manufacturer.Name = "Merck";
            // This is the only field besides Name that separates this vaccine from the Ordered and
            // Cancelled ones.
            newOrderedVaccine.Status = "scheduled";
            newOrderedVaccine.RouteCode = "IM";
            newOrderedVaccine.Route = "Intramuscular";
            newOrderedVaccine.SiteCode = "LT";
            newOrderedVaccine.Site = "Left Thigh";
            newOrderedVaccine.VFCCode = "V01";
            newOrderedVaccine.VFCDate = DateTime.Parse("9/25/2011 10:00:00 AM", CultureInfo.InvariantCulture);
            immOrderDetail.Vaccines.Add(newOrderedVaccine);
            return newOrderedVaccine.VaccineID;
        }


        /// <summary>
        /// Same as PopulateImmunizationOrdered except for the name suffix "2" and Status
        /// "Cancelled". It fills slot 7 of vaccineIds.
        /// </summary>
        private static Guid PopulateImmunizationOrderCancelled(ref ImmunizationOrder immOrder, AgentInfo agentInfo, ref ImmunizationDetail immOrderDetail)
        {
            Vaccine newvaccine = new Vaccine();
            newvaccine.VFCIndicator = true;
            newvaccine.IsLotActive = true;
            newvaccine.CVXCode = 30;
            newvaccine.Name = "hepatitis B immune globulin2";
            OrderedVaccine newOrderedVaccine = immOrder.NewVaccine(newvaccine);
            newOrderedVaccine.AdminBy = agentInfo.UserID;
            newOrderedVaccine.VaccineSequence = "1";
            newOrderedVaccine.AdminDay = 25;
            newOrderedVaccine.AdminMonth = 9;
            newOrderedVaccine.AdminYear = 2011;
            newOrderedVaccine.CPT4Code = "90371";
            newOrderedVaccine.Dose = 0.5M;
            newOrderedVaccine.UnitCode = "ml";
            newOrderedVaccine.Units = "milliliter";
            newOrderedVaccine.VaccineSource = VaccineSource.Administered;
            newOrderedVaccine.Comment = "Hepatatis vaccine comment";
            newOrderedVaccine.Strength = "A1";
            newOrderedVaccine.PrimaryLotNumber = "Lot79";
            newOrderedVaccine.ExpirationDate = DateTime.Parse("9/25/2011 10:00:00 AM", CultureInfo.InvariantCulture);
            newOrderedVaccine.Manufacturer.Number = 1;
            newOrderedVaccine.Manufacturer.MVXCode = "M666";
            newOrderedVaccine.Manufacturer.Name = "Merck";
            // Stored with a capital C; the scheduled helper uses lower case.
            newOrderedVaccine.Status = "Cancelled";
            newOrderedVaccine.RouteCode = "IM";
            newOrderedVaccine.Route = "Intramuscular";
            newOrderedVaccine.SiteCode = "LT";
            newOrderedVaccine.Site = "Left Thigh";
            newOrderedVaccine.VFCCode = "V01";
            newOrderedVaccine.VFCDate = DateTime.Parse("9/25/2011 10:00:00 AM", CultureInfo.InvariantCulture);
            immOrderDetail.Vaccines.Add(newOrderedVaccine);
            return newOrderedVaccine.VaccineID;
        }
        /// <summary>
        /// Loads one provider by id, changes its taxonomy code id in memory and then commits.
        /// providerCollection[0] assumes FindProvider put a row into the collection. The commit
        /// uses agentInfo.CreateDBClient rather than the DBHelpers client.
        /// </summary>
        private static void SetProviderTaxonomyCode(GalraNo.Interfaces.Common.AgentInfo agentInfo, Guid providerId, Guid taxonomyCodeId)
        {
            ProviderCollection providerCollection = new GalraNo.Interfaces.DataModel.ProviderCollection(agentInfo);
            providerCollection.FindProvider(providerId);
            providerCollection[0].TaxonomyCodeId = taxonomyCodeId;

            // The client is opened only for the commit, after the in-memory change has been made.
            using (DatabaseClient dc = agentInfo.CreateDBClient())
            {
                providerCollection.Commit(dc);
            }
        }

        /// <summary>
        /// Determines if a document is in the patient_documents_archive.
        /// </summary>
        /// <param name="documentID">Document ID</param>
        /// <returns>True if the document is found in patient_documents_archive, false all other cases.</returns>
        internal static bool IsDocumentInArchive(Guid documentID)
        {
            // Counts the archive rows with this document id. Convert.ToBoolean on a decimal is
            // true for any nonzero value, so a count of 2 gives true and a count of 0 gives false.
            using (DatabaseClient dc = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                decimal documentCount = dc.ExecuteScalar("SELECT COUNT(*) FROM patient_documents_archive WHERE document_id = @document_id",
                                                          new SmartParam("@document_id", documentID));
                return Convert.ToBoolean(documentCount);
            }

        }

        /// <summary>
        /// Determines if a document is in the patient_documents.
        /// </summary>
        /// <param name="documentID">Document ID</param>
        /// <returns>True if the document is found in patient_documents, false all other cases.</returns>
        internal static bool IsDocumentInDatabase(Guid documentID)
        {
            // Same count-to-bool test against patient_documents, the table that
            // AddDocumentAndStoreAsBlob inserts into and SetSignOffStatus updates.
            using (DatabaseClient dc = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                decimal documentCount = dc.ExecuteScalar("SELECT COUNT(*) FROM patient_documents WHERE document_id = @document_id",
                                                          new SmartParam("@document_id", documentID));
                return Convert.ToBoolean(documentCount);
            }

        }

        /// <summary>
        /// Sets a document's signoff status and provider
        /// </summary>
        /// <param name="documentId">ID of document</param>
        /// <param name="newStatus">"New signoff status of document</param>
        /// <param name="providerId">Provider of the document</param>
        public static void SetSignOffStatus(Guid documentId, string newStatus, Guid providerId)
        {
            // Sets the status and paq_provider_id in one statement. The method does not check how
            // many rows changed, so an unknown document id updates nothing and no error comes from
            // this code.
            using (DatabaseClient dc = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dc.ExecuteNonQuery("UPDATE patient_documents SET signoff_status = @status, paq_provider_id = @providerId WHERE document_id = @documentId",
                                    new SmartParam("@status", newStatus),
                                    new SmartParam("@providerId", providerId),
                                    new SmartParam("@documentId", documentId));
            }
        }


        /// <summary>
        /// Creates a document with random binary content for the active person
        /// </summary>
        /// <param name="agentInfo"></param>
        /// <param name="encounterID"></param>
        /// <param name="description"></param>
        /// <returns></returns>
        internal static Guid AddDocumentAndStoreAsBlob(AgentInfo agentInfo, Guid encounterID, string description)
        {
            // Inserts three rows that share one new document id (patient_documents, binarydatadoc
            // and view_history) on one client, then attaches a DocumentCollection for that id to
            // the active person. The cast with "as" yields null if ActivePerson is not a Person,
            // and reading PersonID then throws.
            using (DatabaseClient dc = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                Guid documentID = Guid.NewGuid();
                // The file name is the id in Guid's default hyphenated form plus ".doc", which is
                // 36 + 4 = 40 characters.
                string fileName = string.Format("{0}.doc", documentID.ToString());
                Guid personID = (agentInfo.ActivePerson as Person).PersonID;

                // document_status 'F' and file_format 'ASC' are SQL literals; the fixed enterprise
                // and practice match the binary row below.
                dc.ExecuteNonQuery(@"
                    INSERT INTO patient_documents (
                        enterprise_id,
                        practice_id, 
                        enc_id, 
                        person_id, 
                        document_id, 
                        document_status,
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
                        'F',
                        @document_file,
                        @document_desc,
                        'ASC', 
                        @created_by,
                        @modified_by)",
                    new SmartParam("@enterprise_id", "00001"),
                    new SmartParam("@practice_id", "0001"),
                    new SmartParam("@enc_id", encounterID),
                    new SmartParam("@person_id", personID),
                    new SmartParam("@document_id", documentID),
                    new SmartParam("@document_file", fileName),
                    new SmartParam("@document_desc", description),
                    new SmartParam("@created_by", 0),
                    new SmartParam("@modified_by", 0));

                // The content is 1024 random bytes from a new unseeded Random, so the blob differs
                // on every call and has no relation to the ".doc" name.
                byte[] fileBytes = new byte[1024];
                Random randomBytes = new Random();
                randomBytes.NextBytes(fileBytes);

                // binaryid is set to the document id, and that shared id is what connects the blob
                // to the patient_documents row.
                dc.ExecuteNonQuery(@"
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
                    new SmartParam("@binaryid", documentID),
                    new SmartParam("@created_by", 0),
                    new SmartParam("@modified_by", 0),
                    new SmartParam("@binarydata", fileBytes)
                    );

                // The category id is looked up under the name "UnitTests". object_id takes the
                // document id and object_desc the description.
                dc.ExecuteNonQuery(@"INSERT INTO view_history (enterprise_id, practice_id, view_history_id, enc_id, 
                                    person_id, cat_id, object_type, object_id, object_desc, enc_timestamp) 
                                    VALUES(@enterpriseId, @practiceId, @viewHistoryId, @encounterId, @personId, @categoryId, @objectType,
                                        @objectId, @objectDescription, @encounterTimeStamp)",
                                  new SmartParam("@enterpriseId", "00001"),
                                  new SmartParam("@practiceId", "0001"),
                                  new SmartParam("@viewHistoryId", Guid.NewGuid()),
                                  new SmartParam("@encounterId", encounterID),
                                  new SmartParam("@personId", personID),
                                  new SmartParam("@categoryId", agentInfo.Lookup.CategoryID("UnitTests")),
                                  new SmartParam("@objectType", "D"),
                                  new SmartParam("@objectId", documentID),
                                  new SmartParam("@objectDescription", description),
                                  new SmartParam("@encounterTimeStamp", DateTime.Now));

                // We also populate encounter collection
                Person activePerson = agentInfo.ActivePerson as Person;
                // The collection is loaded by document id after the inserts on dc. It replaces
                // whatever DocumentCollection the person's first encounter held, and that first
                // encounter need not be encounterID.
                DocumentCollection documents = new DocumentCollection(agentInfo, documentID);
                // ChartCollection[0] and EncounterCollection[0] require the active person to
                // already have at least one chart and one encounter loaded.
                activePerson.ChartCollection[0].EncounterCollection[0].DocumentCollection = documents;

                // The returned id is the key that IsDocumentInDatabase and SetSignOffStatus take.
                return documentID;
            }
        }

        /// <summary>
        /// Creates a document with a default description
        /// </summary>
        /// <param name="agentInfo"></param>
        /// <param name="encounterID"></param>
        /// <returns></returns>
        internal static Guid AddDocumentAndStoreAsBlob(AgentInfo agentInfo, Guid encounterID)
        {
            // Uses "DBHelpers 1" as the description. Every call made this way shares that
            // description.
            return AddDocumentAndStoreAsBlob(agentInfo, encounterID, "DBHelpers 1");
        }
    }
}
