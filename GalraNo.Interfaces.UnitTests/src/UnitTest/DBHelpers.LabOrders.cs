/*
 * Seeds the EMR database with lab and radiology orders, plus related order, insurance and
 * diagnosis rows, so that interface unit tests have data to work on. Most order builders follow
 * one path: open a DatabaseClient, create a LabOrder from a LabOrderCollection tied to an
 * encounter, fill its fields and one OrderedTest, optionally attach results, documents or AOE
 * answers, then AddToCollection and Commit. After the commit they may add insurance through a
 * newly created person and copy the order's UFO number into the shared static Helpers.LabUfoNum.
 * Each order builder returns the OrderNumber Guid. Because Helpers.LabUfoNum is overwritten on
 * every call, it only reflects the last order created.
 */
using System;
using System.Linq;

using NUnit.Framework;

using GalraNo.Data;
using GalraNo.Interfaces.Installation;
using GalraNo.Interfaces.Common;

using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.BusinessEntity;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;
using GalraNo.EMR.Lab.Common.BusinessEntity.Compendium;
using Entity = GalraNo.Interfaces.DataModel;
using LabModel = GalraNo.EMR.Lab.Common.BusinessEntity.Orders;
using LabCompModel=GalraNo.EMR.Lab.Common.BusinessEntity.Compendium;

namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// Helper methods for adding and modifying persistent data in the EMR.
    /// </summary>
    public partial class DBHelpers
    {
        #region Helper methods

        /// <summary>
        /// Builds a completed radiology order on the given encounter with lab id 2210, one ordered
        /// test built from the caller's code, name and coding system, and an x-ray specimen, and
        /// links the document identified by documentID to it. Comment and status fields carry
        /// control characters, CR/LF pairs and long text, as the other builders do. Unlike
        /// AddRadiologyOrder, it writes no companion Order record. It returns the new order's
        /// OrderNumber.
        /// </summary>
        public static Guid AddRadiologyOrderWithDocument(AgentInfo agentInfo, string testName, string testCode, string testCodingSystem, Guid documentID, Guid personID, Entity.Encounter encounter)
        {
            // The client is disposed when this block ends, so the commit must happen inside it.
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // The collection is bound to the caller's encounter, so the order created by New
                // belongs to that encounter.
                Entity.LabOrderCollection collection = new Entity.LabOrderCollection(agentInfo, encounter);
                Entity.LabOrder labOrder = collection.New();

                labOrder.OrderingProviderID = DBHelpers.ProviderId;
                labOrder.LabId = 2210;
                labOrder.TestLocation = Helpers.TestLocation;
                labOrder.BillingType = GalraNo.EMR.Lab.Common.BillingType.Self;
                labOrder.OrderPriority = GalraNo.EMR.Lab.Common.OrderPriority.Routine;
                labOrder.SpecimenActionCode = GalraNo.EMR.Lab.Common.SpecimenAction.Unspecified;
                // (char)22 is a non-printable control character placed inside the text, so
                // consumers of the order receive a control byte in ClinicalInfo.
                labOrder.ClinicalInfo = "Clinical info for order with hex character " + (char)22 + " behind you";
                labOrder.TestStatus = "Pending";
                // The order is marked Completed with SignOffUserId 0 from the start, so it is
                // created already signed off rather than in the Created state.
                labOrder.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Completed;
                labOrder.SignOffUserId = 0;
                labOrder.OrderControl = GalraNo.EMR.Lab.Common.OrderControl.NewOrder;
                labOrder.AbnCode = GalraNo.EMR.Lab.Common.ABNCode.Unable;
                labOrder.CancelReason = "Cancelled for X-ray.";
                // This is ten digits repeated eight times, an 80-character comment used as long,
                // fixed-length text.
                labOrder.OrderComment = "12345678901234567890123456789012345678901234567890123456789012345678901234567890";
                labOrder.GeneralComment = "Line 1" + (char)13 + (char)10 + "Line2";
                labOrder.PatientComment = "A long patient comment that should be broken up into multiple NTE segments" +
                    "(and it has hex character too " + (char)22 + ").  It's going and going and going and going and going...";

                // A single ordered test goes into a fresh list, and that list replaces the order's
                // OrderedTests. Callers therefore always get exactly one test per order.
                EntityList<OrderedTest> orderedTestList = new EntityList<OrderedTest>();
                OrderedTest orderedTest = new OrderedTest(testCode, testName, testCodingSystem);
                orderedTest.Specimen.CollectionTime = DateTime.Now;
                orderedTest.Specimen.SourceCode = "XR";
                orderedTest.Specimen.SourceDescription = "x-ray";
                orderedTest.Specimen.SourceAdditives = "Some Additive";
                orderedTest.Specimen.SourceCollectionMethod = "X-ray";
                orderedTest.Specimen.SourceBodySite = "Chest";
                orderedTest.Specimen.SourceRole = "Important";
                orderedTest.ScheduleDate = DateTime.Now;
                orderedTestList.Add(orderedTest);
                labOrder.OrderedTests = orderedTestList;

                // The result documents are attached before AddToCollection and Commit, so they are
                // part of the order object when it is committed.
                AddRadiologyResultDocuments(agentInfo, labOrder, documentID);

                // AddToCollection must precede Commit; an order made by New but never added to the
                // collection is not among the items Commit is called on.
                collection.AddToCollection(labOrder);
                collection.Commit(client);

                // The UFO number comes from the order that was just committed and is stored in
                // shared static state for later test steps.
                Helpers.LabUfoNum = labOrder.GalraNoOrder.UFONumber;

                return labOrder.OrderNumber;
            }

        }

        /// <summary>
        /// Creates a radiology order in the Created state for an existing encounter, found by id
        /// among the active person's first chart. It then writes a matching Order record that
        /// points back to the lab order's lab id, UFO number and order number.
        /// agentInfo.ActivePerson must be an Entity.Person with at least one chart, and encounterID
        /// must exist in that chart, or the lookups below throw.
        /// </summary>
        public static Guid AddRadiologyOrder(AgentInfo agentInfo, string testName, string testCode, string testCodingSystem, Guid personID, Guid encounterID)
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // The 'as' cast yields null when the active person is not an Entity.Person, and
                // the next line would then throw a NullReferenceException.
                Entity.Person person = agentInfo.ActivePerson as Entity.Person;
                Entity.EncounterCollection encCollection = new Entity.EncounterCollection(agentInfo, person.ChartCollection.ElementAt<Entity.Chart>(0));
                // FindEncounter fills encCollection; the next step takes its first element as the
                // target encounter, so the call must come first.
                encCollection.FindEncounter(encounterID);

                // ElementAt(0) throws ArgumentOutOfRangeException if no encounter matched
                // encounterID.
                Entity.LabOrderCollection collection = new Entity.LabOrderCollection(agentInfo, encCollection.ElementAt(0));
                Entity.LabOrder labOrder = collection.New();

                labOrder.OrderingProviderID = DBHelpers.ProviderId;
                labOrder.LabId = 2210;
                labOrder.BillingType = GalraNo.EMR.Lab.Common.BillingType.Self;
                labOrder.OrderPriority = GalraNo.EMR.Lab.Common.OrderPriority.Routine;
                // SpecimenAction.AddOrder is used here, while the other builders use Unspecified.
                labOrder.SpecimenActionCode = GalraNo.EMR.Lab.Common.SpecimenAction.AddOrder;
                labOrder.ClinicalInfo = "Clinical info for order";
                labOrder.TestStatus = "Pending";
                labOrder.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Created;

                EntityList<OrderedTest> orderedTestList = new EntityList<OrderedTest>();
                OrderedTest orderedTest = new OrderedTest(testCode, testName, testCodingSystem);
                orderedTestList.Add(orderedTest);
                labOrder.OrderedTests = orderedTestList;

                collection.AddToCollection(labOrder);
                collection.Commit(client);

                // The UFO number is read after Commit, from the same order that is passed on to
                // the companion record below.
                Helpers.LabUfoNum = labOrder.GalraNoOrder.UFONumber;

                // The test code becomes the companion record's ActionCode, and the order number
                // Guid is passed as text. For example, testCode "XR1" with lab id 2210 gives an
                // Order row with ActionCode "XR1" and OrderModuleLabId 2210.
                AddOrder_RecordForOrder(agentInfo, personID, encounterID, testCode, labOrder.LabId, labOrder.GalraNoOrder.UFONumber, labOrder.OrderNumber.ToString());

                return labOrder.OrderNumber;
            }

        }

        /// <summary>
        /// Looks up the encounter by id and forwards to the full overload with no custom lab id and
        /// no sign-off, so the lab id comes from agentInfo.ExternalSystemID and the order stays
        /// Created.
        /// </summary>
        public static Guid AddLabOrder(AgentInfo agentInfo, Guid personId, Guid encounterId, bool withResults)
        {
            // The encounter id must match a stored encounter, or indexing [0] fails.
            Entity.EncounterCollection encounters = new Entity.EncounterCollection(agentInfo, encounterId, false);
            return AddLabOrder(agentInfo, personId, encounters[0], withResults, string.Empty, false);
        }
        
        /// <summary>
        /// [Helper method] Create the specified order in the order repository.
        /// </summary>
        /// <param name="agentInfo">AgentInfo to specify licensed user performing the insert.</param>
        /// <returns>Order Num</returns>
        public static Guid AddLabOrder(AgentInfo agentInfo, Guid personId, GalraNo.Interfaces.DataModel.Encounter enc, bool withResults)
        {
            // Passes string.Empty for the lab id and false for signOff; insurance is still added
            // because addInsurance defaults to true.
            return AddLabOrder(agentInfo, personId, enc, withResults, string.Empty, false);
        }

        /// <summary>
        /// [Helper method] Create the specified order in the order repository.
        /// </summary>
        /// <param name="agentInfo">AgentInfo to specify licensed user performing the insert.</param>
        /// <returns>Order Num</returns>
        public static Guid AddLabOrderWithoutInsurance(AgentInfo agentInfo, Guid personId, GalraNo.Interfaces.DataModel.Encounter enc, bool withResults)
        {
            // Identical to the plain overload except that addInsurance is false, so no
            // insurance-holder person is created. "BLC" repeats the default test code, because
            // naming addInsurance positionally requires supplying every optional parameter before
            // it.
            return AddLabOrder(agentInfo, personId, enc, withResults, string.Empty, false, null, null, "BLC", false);
        }

        /// <summary>
        /// [Helper method] Create the specified order in the repository.
        /// </summary>
        /// <param name="agentInfo">AgentInfo to specify licensed user performing the insert.</param>
        /// <returns></returns>
        public static Guid AddLabOrder(AgentInfo agentInfo, Guid personId, GalraNo.Interfaces.DataModel.Encounter enc, bool withResults, string customLabId, bool signOff, string loincCode = null, string codeDescription = null, string withDiffTestCode = "BLC", bool addInsurance = true)
        {

            // The same client is later handed to CustomizeInsuranceForLabOrder, so the insurance
            // step stays inside this using block.
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                Entity.LabOrderCollection collection = new Entity.LabOrderCollection(agentInfo, enc);
                Entity.LabOrder labOrder = collection.New();

                labOrder.OrderingProviderID = DBHelpers.ProviderId;
                // An empty or null customLabId falls back to agentInfo.ExternalSystemID. Either
                // way the text must be numeric or Convert.ToInt32 throws FormatException; for
                // example, "2210" gives LabId 2210.
                labOrder.LabId = Convert.ToInt32(string.IsNullOrEmpty(customLabId) ? agentInfo.ExternalSystemID : customLabId);
                labOrder.TestLocation = Helpers.TestLocation;
                labOrder.BillingType = GalraNo.EMR.Lab.Common.BillingType.Self;
                labOrder.OrderPriority = GalraNo.EMR.Lab.Common.OrderPriority.Routine;
                labOrder.SpecimenActionCode = GalraNo.EMR.Lab.Common.SpecimenAction.Unspecified;
                labOrder.ClinicalInfo = "Clinical info for order with hex character " + (char)22 + " behind you";
                labOrder.TestStatus = "Pending";
                // signOff chooses between a Completed order with SignOffUserId 0 and a Created
                // order whose SignOffUserId is left at its default.
                if (signOff)
                {
                    labOrder.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Completed;
                    labOrder.SignOffUserId = 0;
                }
                else
                {
                    labOrder.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Created;
                }
                labOrder.OrderControl = GalraNo.EMR.Lab.Common.OrderControl.NewOrder;
                labOrder.AbnCode = ABNCode.Unable;
                // Holds embedded \n and \n\r breaks and, as the text itself says, runs past 36
                // characters.
                labOrder.CancelReason = "Cancelled for testing \n and longer than \n\r 36 characters.";
                labOrder.OrderComment = "12345678901234567890123456789012345678901234567890123456789012345678901234567890";
                labOrder.GeneralComment = "Line 1" + (char)13 + (char)10 + "Line2";
                labOrder.PatientComment = "A long patient comment that should be broken up into multiple NTE segments" +
                    "(and it has hex character too " + (char)22 + ").  It's going and going and going and going and going...";

                // Add order to order
                EntityList<OrderedTest> orderedTestList = new EntityList<OrderedTest>();
                // withDiffTestCode replaces only the test code; the name "Blood Culture" and
                // coding system "H" stay fixed. The default gives code "BLC".
                OrderedTest orderedTest = new OrderedTest(withDiffTestCode, "Blood Culture", "H");
                orderedTest.Specimen.CollectionTime = DateTime.Now;
                orderedTest.Specimen.SourceCode = "BL";
                orderedTest.Specimen.SourceDescription = "Blood";
                orderedTest.Specimen.SourceAdditives = "Some Additive";
                orderedTest.Specimen.SourceCollectionMethod = "Venipuncture";
                orderedTest.Specimen.SourceBodySite = "Arm";
                orderedTest.Specimen.SourceSiteModifier = "Left";
                orderedTest.Specimen.SourceStorage = "Vial";
                orderedTest.Specimen.SourceRole = "Important";
                orderedTest.ScheduleDate = DateTime.Now;
                orderedTestList.Add(orderedTest);
                labOrder.OrderedTests = orderedTestList;

                // Maybe
                if (withResults)
                {
                    // loincCode and codeDescription default to null and are forwarded unchanged to
                    // AddLabResults. Results are attached before the order is committed.
                    AddLabResults(agentInfo, labOrder, loincCode, codeDescription);
                }

                // AddToCollection must come before Commit so the committed collection contains
                // this order.
                collection.AddToCollection(labOrder);
                collection.Commit(client);

                // The insurance step runs after Commit, so the order it customizes has already
                // been saved once.
                if (addInsurance)
                {
                    // Each call creates a new person with Helpers.LastName and first name
                    // "InsuranceHolder", so repeated calls add one extra person per order.
                    Guid otherPersonId = AddPerson(agentInfo, Helpers.LastName, "InsuranceHolder");
                    CustomizeInsuranceForLabOrder(agentInfo, client, otherPersonId, labOrder);
                }

                // Overwrites the shared static UFO number with this order's value; tests that need
                // an earlier order's number must read it before creating another.
                Helpers.LabUfoNum = labOrder.GalraNoOrder.UFONumber;

                return labOrder.OrderNumber;
            }
        }

        /// <summary>
        /// Writes a general Order record in the LAB action class that refers back to a lab order
        /// through its lab id, order number and UFO number. It returns the new record's SeqNo
        /// rather than the lab order number. The actionCode argument is stored as ActionCode;
        /// AddRadiologyOrder passes the test code here.
        /// </summary>
        public static Guid AddOrder_RecordForOrder(AgentInfo agentInfo, Guid personID, Guid encounterID, string actionCode, int labId, string ufoNum, string orderNum)
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                GalraNo.Interfaces.DataModel.OrderCollection collection = new GalraNo.Interfaces.DataModel.OrderCollection(agentInfo);
                GalraNo.Interfaces.DataModel.Order order = collection.New();

                // Enterprise and practice ids are fixed text values, so every record created here
                // carries the same pair.
                order.EnterpriseId = "00001";
                order.PracticeId = "0001";
                order.PersonId = personID;
                order.ActionClass = "LAB";
                order.ActionCode = actionCode;
                order.ActionMood = "ORD";
                order.ActStatus = "ordered";
                // EncounterDate and OrderedDate use today's date as eight digits, year then month
                // then day, with no time part.
                order.EncounterDate = DateTime.Today.ToString("yyyyMMdd");
                order.EncId = encounterID;
                // Ordered is set to 1 together with ActStatus "ordered" and ActionMood "ORD", so
                // the record is stored as an active order.
                order.Ordered = 1;
                order.OrderedBy = "Jane Q. Sample MD MD";
                // Uses the same DBHelpers.ProviderId as the lab orders' OrderingProviderID, so the
                // two records name the same provider.
                order.OrderedByKey = ProviderId.ToString();
                order.OrderedDate = DateTime.Today.ToString("yyyyMMdd");
                order.OrderModuleLabId = labId;
                order.OrderModuleOrderNumber = orderNum;
                order.OrderModuleUfoNumber = ufoNum;
                collection.AddToCollection(order);
                collection.Commit(client);

                // SeqNo is read after Commit, from the order just saved.
                return order.SeqNo;
            }
        }

        /// <summary>
        /// Follows the full AddLabOrder pattern but with a fixed test named "Streptococcal sore
        /// throat" and a throat specimen. When withResults is set, results come from
        /// AddLabResultsQRDA using code and displayname. Insurance is added on every call, since
        /// this method has no addInsurance switch.
        /// </summary>
        public static Guid AddLabOrderQRDA(AgentInfo agentInfo, Guid personId, GalraNo.Interfaces.DataModel.Encounter enc, bool withResults, string customLabId, bool signOff, string code = "", string displayname = "")
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                Entity.LabOrderCollection collection = new Entity.LabOrderCollection(agentInfo, enc);
                Entity.LabOrder labOrder = collection.New();

                labOrder.OrderingProviderID = DBHelpers.ProviderId;
                labOrder.LabId = Convert.ToInt32(string.IsNullOrEmpty(customLabId) ? agentInfo.ExternalSystemID : customLabId);
                labOrder.TestLocation = Helpers.TestLocation;
                labOrder.BillingType = GalraNo.EMR.Lab.Common.BillingType.Self;
                labOrder.OrderPriority = GalraNo.EMR.Lab.Common.OrderPriority.Routine;
                labOrder.SpecimenActionCode = GalraNo.EMR.Lab.Common.SpecimenAction.Unspecified;
                labOrder.ClinicalInfo = "Clinical info for order with hex character " + (char)22 + " behind you";
                labOrder.TestStatus = "Pending";
                if (signOff)
                {
                    labOrder.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Completed;
                    labOrder.SignOffUserId = 0;
                }
                else
                {
                    labOrder.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Created;
                }
                labOrder.OrderControl = GalraNo.EMR.Lab.Common.OrderControl.NewOrder;
                labOrder.AbnCode = ABNCode.Unable;
                labOrder.CancelReason = "Cancelled for testing \n and longer than \n\r 36 characters.";
                labOrder.OrderComment = "12345678901234567890123456789012345678901234567890123456789012345678901234567890";
                labOrder.GeneralComment = "Line 1" + (char)13 + (char)10 + "Line2";
                labOrder.PatientComment = "A long patient comment that should be broken up into multiple NTE segments" +
                    "(and it has hex character too " + (char)22 + ").  It's going and going and going and going and going...";

                // Add order to order
                EntityList<OrderedTest> orderedTestList = new EntityList<OrderedTest>();
                // The ordered test code is fixed, so callers cannot choose the test as they can
                // with withDiffTestCode in AddLabOrder.
                OrderedTest orderedTest = new OrderedTest("034.0", "Streptococcal sore throat", "H");
                orderedTest.Specimen.CollectionTime = DateTime.Now;
                orderedTest.Specimen.SourceCode = "0.34.0";
                orderedTest.Specimen.SourceDescription = "Streptococcal sore throat";
                orderedTest.Specimen.SourceAdditives = "Some Additive";
                // Collection method, site modifier and storage are set to empty strings rather
                // than left at their defaults.
                orderedTest.Specimen.SourceCollectionMethod = "";
                orderedTest.Specimen.SourceBodySite = "throat";
                orderedTest.Specimen.SourceSiteModifier = "";
                orderedTest.Specimen.SourceStorage = "";
                orderedTest.Specimen.SourceRole = "Important";
                orderedTest.ScheduleDate = DateTime.Now;
                orderedTestList.Add(orderedTest);
                labOrder.OrderedTests = orderedTestList;

                // Maybe
                if (withResults)
                {
                    // code and displayname default to empty strings and are passed unchanged to
                    // AddLabResultsQRDA.
                    AddLabResultsQRDA(agentInfo, labOrder, code, displayname);
                }

                collection.AddToCollection(labOrder);
                collection.Commit(client);

                // Unconditional: a new insurance-holder person is created and linked after the
                // commit.
                Guid otherPersonId = AddPerson(agentInfo, Helpers.LastName, "InsuranceHolder");
                CustomizeInsuranceForLabOrder(agentInfo, client, otherPersonId, labOrder);

                Helpers.LabUfoNum = labOrder.GalraNoOrder.UFONumber;

                return labOrder.OrderNumber;
            }
        }


        /// <summary>
        /// [Helper method] Create the specified order in the repository.
        /// </summary>
        /// <param name="agentInfo">AgentInfo to specify licensed user performing the insert.</param>
        /// <returns></returns>
        public static Guid AddLabOrderForRequiredAOEQuestionNotAnswered(AgentInfo agentInfo, Guid personId, GalraNo.Interfaces.DataModel.Encounter enc, string customLabId, bool signOff)
        {

            // Builds an INR order whose single ordered test carries one AOE answer with no answer
            // text, so the order holds a question that has no reply. No specimen source fields are
            // set and no results are added; insurance is added after the commit, as in the other
            // builders.
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                Entity.LabOrderCollection collection = new Entity.LabOrderCollection(agentInfo, enc);
                Entity.LabOrder labOrder = collection.New();

                labOrder.OrderingProviderID = DBHelpers.ProviderId;
                labOrder.LabId = Convert.ToInt32(string.IsNullOrEmpty(customLabId) ? agentInfo.ExternalSystemID : customLabId);
                labOrder.TestLocation = Helpers.TestLocation;
                labOrder.BillingType = GalraNo.EMR.Lab.Common.BillingType.Self;
                labOrder.OrderPriority = GalraNo.EMR.Lab.Common.OrderPriority.Routine;
                labOrder.SpecimenActionCode = GalraNo.EMR.Lab.Common.SpecimenAction.Unspecified;
                labOrder.ClinicalInfo = "Clinical info for order with AOE questions";
                labOrder.TestStatus = "Pending";
                if (signOff)
                {
                    labOrder.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Completed;
                    labOrder.SignOffUserId = 0;
                }
                else
                {
                    labOrder.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Created;
                }
                labOrder.OrderControl = GalraNo.EMR.Lab.Common.OrderControl.NewOrder;
                labOrder.AbnCode = ABNCode.Unable;
                labOrder.CancelReason = "Cancelled for testing \n and longer than \n\r 36 characters.";
                labOrder.OrderComment = "12345678901234567890123456789012345678901234567890123456789012345678901234567890";
                labOrder.GeneralComment = "Line 1" + (char)13 + (char)10 + "Line2";
                labOrder.PatientComment = "AOE Question not answered";

                // Add order to order
                EntityList<OrderedTest> orderedTestList = new EntityList<OrderedTest>();
                // The test keeps only its collection time and schedule date; specimen source
                // fields stay at their defaults.
                OrderedTest orderedTest = new OrderedTest("INR", "INR", "H");
                orderedTest.Specimen.CollectionTime = DateTime.Now;
                orderedTest.ScheduleDate = DateTime.Now;

                EntityList<AOEAnswer> answers;

                // Create AOE Question #1
                AOEQuestion aoeQuestion1 = new AOEQuestion(2210, "UTQ", "Unit Test Question");
                // The answer is built from the question only and Answer is never assigned. The
                // unanswered question is the data this method exists to produce.
                AOEAnswer aoeAnswer1 = new AOEAnswer(aoeQuestion1);

                EntityList<AOEAnswer> AOEAnswers = new EntityList<AOEAnswer>();
                AOEAnswers.Add(aoeAnswer1);
                answers = AOEAnswers; 

                // The question is keyed to lab id 2210 regardless of customLabId, which only sets
                // the order's own LabId.
                orderedTest.Answers = answers;

                orderedTestList.Add(orderedTest);
                labOrder.OrderedTests = orderedTestList;

                collection.AddToCollection(labOrder);
                collection.Commit(client);

                // Runs after Commit with the same client, like the other builders.
                Guid otherPersonId = AddPerson(agentInfo, Helpers.LastName, "InsuranceHolder");
                CustomizeInsuranceForLabOrder(agentInfo, client, otherPersonId, labOrder);

                Helpers.LabUfoNum = labOrder.GalraNoOrder.UFONumber;

                return labOrder.OrderNumber;
            }
        }

        /// <summary>
        /// [Helper method] Create the specified order in the repository.
        /// </summary>
        /// <param name="agentInfo">AgentInfo to specify licensed user performing the insert.</param>
        /// <returns></returns>
        public static Guid AddLabOrderWithAOEQuestions(AgentInfo agentInfo, Guid personId, GalraNo.Interfaces.DataModel.Encounter enc, string customLabId, bool signOff)
        {

            // Builds the same INR order as the unanswered-question variant, but with three
            // answered AOE questions: a test question, height "53" and weight "147". All three are
            // keyed to lab id 2210, whatever customLabId is. Insurance is added after the commit,
            // and the shared UFO number is updated.
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                Entity.LabOrderCollection collection = new Entity.LabOrderCollection(agentInfo, enc);
                Entity.LabOrder labOrder = collection.New();

                labOrder.OrderingProviderID = DBHelpers.ProviderId;
                labOrder.LabId = Convert.ToInt32(string.IsNullOrEmpty(customLabId) ? agentInfo.ExternalSystemID : customLabId);
                labOrder.TestLocation = Helpers.TestLocation;
                labOrder.BillingType = GalraNo.EMR.Lab.Common.BillingType.Self;
                labOrder.OrderPriority = GalraNo.EMR.Lab.Common.OrderPriority.Routine;
                labOrder.SpecimenActionCode = GalraNo.EMR.Lab.Common.SpecimenAction.Unspecified;
                labOrder.ClinicalInfo = "Clinical info for order with AOE questions";
                labOrder.TestStatus = "Pending";
                if (signOff)
                {
                    labOrder.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Completed;
                    labOrder.SignOffUserId = 0;
                }
                else
                {
                    labOrder.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Created;
                }
                labOrder.OrderControl = GalraNo.EMR.Lab.Common.OrderControl.NewOrder;
                labOrder.AbnCode = ABNCode.Unable;
                labOrder.CancelReason = "Cancelled for testing \n and longer than \n\r 36 characters.";
                labOrder.OrderComment = "12345678901234567890123456789012345678901234567890123456789012345678901234567890";
                labOrder.GeneralComment = "Line 1" + (char)13 + (char)10 + "Line2";
                labOrder.PatientComment = "AOE Question not answered";

                // Add order to order
                EntityList<OrderedTest> orderedTestList = new EntityList<OrderedTest>();
                OrderedTest orderedTest = new OrderedTest("INR", "INR", "H");
                orderedTest.Specimen.CollectionTime = DateTime.Now;
                orderedTest.ScheduleDate = DateTime.Now;

                EntityList<AOEAnswer> answers;

                // Create AOE Question #1
                AOEQuestion aoeQuestion1 = new AOEQuestion(2210, "UTQ", "Unit Test Question");
                AOEAnswer aoeAnswer1 = new AOEAnswer(aoeQuestion1);
                // Answers are set as plain strings; numeric values such as height and weight are
                // stored as text too.
                aoeAnswer1.Answer = "UT Answer";

                // Create anoher AOE Q&A
                AOEQuestion aoeQuestion2 = new AOEQuestion(2210, "HT", "Patient Height");
                AOEAnswer aoeAnswer2 = new AOEAnswer(aoeQuestion2);
                aoeAnswer2.Answer = "53";

                AOEQuestion aoeQuestion3 = new AOEQuestion(2210, "WT", "Patient Weight");
                AOEAnswer aoeAnswer3 = new AOEAnswer(aoeQuestion3);
                aoeAnswer3.Answer = "147";

                // The answers are added in a fixed order: the test question, then height, then
                // weight.
                EntityList<AOEAnswer> AOEAnswers = new EntityList<AOEAnswer>();
                AOEAnswers.Add(aoeAnswer1);
                AOEAnswers.Add(aoeAnswer2);
                AOEAnswers.Add(aoeAnswer3);
                answers = AOEAnswers;

                orderedTest.Answers = answers;

                orderedTestList.Add(orderedTest);
                labOrder.OrderedTests = orderedTestList;

                collection.AddToCollection(labOrder);
                collection.Commit(client); 

                Guid otherPersonId = AddPerson(agentInfo, Helpers.LastName, "InsuranceHolder");
                CustomizeInsuranceForLabOrder(agentInfo, client, otherPersonId, labOrder);

                Helpers.LabUfoNum = labOrder.GalraNoOrder.UFONumber;

                return labOrder.OrderNumber;
            }
        }

        /// <summary>
        /// Adds one diagnosis row with a fixed code and code library id, linked to an existing lab
        /// order through orderNum. The diagnosis collection needs a LabOrderTests parent, so one is
        /// made from an empty lab_nor row rather than loaded from the database. The parent row is
        /// never added or committed here; only the diagnosis collection is committed.
        /// </summary>
        public static void AddLabOrderDiagnosis(AgentInfo agentInfo, Guid orderNum, GalraNo.Interfaces.DataModel.Encounter enc)
        {


            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // WHERE 1=2 matches no rows, so the query only returns the lab_nor column layout.
                // This lets NewRow create an empty row with the right shape.
                string sql1 = "SELECT * FROM lab_nor WHERE 1=2";
                SmartDataTable st1 = new SmartDataTable(sql1, client, false, new SmartParam[] { });
                GalraNo.Interfaces.DataModel.LabOrderTests norTest = new GalraNo.Interfaces.DataModel.LabOrderTests(agentInfo, st1.NewRow());
                // The diagnosis collection takes its parent from this in-memory test row, while
                // the OrderNum set below is what ties the diagnosis to the real order.
                GalraNo.Interfaces.DataModel.LabOrderDiagnosisCollection ldc = new GalraNo.Interfaces.DataModel.LabOrderDiagnosisCollection(agentInfo, norTest);
                GalraNo.Interfaces.DataModel.LabOrderDiagnosis qqqq = ldc.New();

                qqqq.DiagnosisCodeId = "787.1";
                qqqq.DiagnosisCodeLibraryId = new Guid("7193C8FC-6D05-4BF0-933D-083B09680C7B");
                qqqq.OrderNum = orderNum;
                qqqq.CreatedBy = -101;
                qqqq.ModifiedBy = -101;
                // A new Guid on every call, so calling this twice for the same order gives two
                // distinct diagnosis rows.
                qqqq.UniqueDiagnosisNumber = Guid.NewGuid();

                ldc.AddToCollection(qqqq);
                // The diagnosis is committed inside the using block, before the client is
                // disposed.
                ldc.Commit(client);

                

            }

        }
        #endregion
    }
}
