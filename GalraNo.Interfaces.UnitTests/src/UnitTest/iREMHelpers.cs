/*
 * Builds test iREM documents in memory by writing fixed sample values through EZiREM and EZNode
 * path calls. LoadTestPatient fills the header, demographics and one encounter with clinical,
 * billing, insurance, vital-sign, immunization and lab entries. AddDocument, AddUrl and
 * AddAssociatedOrderToDocument write document entries under the encounter path. The two consent
 * loaders add one consent policy and differ in code only in the rule effect. The
 * demographic-import builder sets header and patient fields by absolute path and adds one
 * guarantor that mirrors the patient. All methods are static and keep no state, and values from
 * DateTime.Now and Guid.NewGuid change between runs.
 */
using System;
using System.Text;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Core.NGDataUtils;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Controls.UI;

namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// Has no fields, so each method's effect is limited to the EZiREM passed in.
    /// </summary>
    class iREMHelpers
    {
        /// <summary>
        /// Writes the given person and encounter ids, then builds a single encounter with two
        /// diagnoses, two medications, an allergy, two financial transactions, an insurance, a
        /// vital sign, an immunization and a lab order with one panel. Dates come from DateTime.Now
        /// and several ids from Guid.NewGuid, so tests should compare structure or the passed ids
        /// rather than whole documents.
        /// </summary>
        public static void LoadTestPatient(EZiREM iREM, Guid personID, Guid encounterID)
        {
            var xHeader = iREM.CreateNode(null, "/iREM/header");
            xHeader.SetNodeValue("enterprise/id", "00001");
            // The path carries an active='Y' predicate, and SetAttribute below gives the node that
            // attribute itself, so the node matches the predicate in the path.
            EZNode xPractices = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active ='Y']");
            xPractices.SetNodeValue("id", "0001");
            xPractices.SetAttribute("active", "Y");
            EZNode xDemographic = iREM.CreateNode(null, "/iREM/demographics/patientInfo");
            xDemographic.SetNodeValue("ids/ngPersonID", personID.ToString());
            // The demographics builder further down uses the same LastName value, so patients from
            // both helpers share a last name.
            xDemographic.SetNodeValue("name/lastName", Helpers.LastName);
            xDemographic.SetNodeValue("name/firstName", "Test");

            EZNode xEncounter = iREM.CreateNode(null, "/iREM/encounters/encounter");
            xEncounter.AddChild("id", encounterID.ToString());
            xEncounter.AddChild("practiceId", "0001");
            xEncounter.AddChild("admitDate", "200701011000");

            // CreateNode makes the list container and each AddChild on it appends a sibling.
            // Reusing the xDiagnosis variable for the second diagnosis therefore adds a new entry
            // instead of overwriting the first.
            EZNode xDiagnoses = xEncounter.CreateNode("diagnoses");
            EZNode xDiagnosis = xDiagnoses.AddChild("diagnosis");
            xDiagnosis.AddChild("code", "478.9");
            xDiagnosis.AddChild("id", "478.9");
            xDiagnosis.AddChild("description", "UPPER RESPIRATORY INFECTION");
            xDiagnosis.AddChild("diagnosedDate", (new NGValue(DateTime.Now)).GetDateInyyyyMMdd());

            // Each diagnosis gets its own new external id, while both share the same fixed status
            // id.
            xDiagnosis.SetNodeValue("instance/externalID", Guid.NewGuid().ToString());
            xDiagnosis.SetAttribute("isSensitive", "false");
            xDiagnosis.SetNodeValue("status/id", new Guid("234802C4-27DA-44CE-9ACF-7A8801418DC5"));

            xDiagnosis = xDiagnoses.AddChild("diagnosis");
            xDiagnosis.AddChild("code", "414.00");
            xDiagnosis.AddChild("id", "414.00");
            xDiagnosis.AddChild("description", "CORONARY ARTERY DISEASE");
            xDiagnosis.AddChild("diagnosedDate", (new NGValue(DateTime.Now)).GetDateInyyyyMMdd());

            xDiagnosis.SetNodeValue("instance/externalID", Guid.NewGuid().ToString());
            xDiagnosis.SetAttribute("isSensitive", "false");
            xDiagnosis.SetNodeValue("status/id", new Guid("234802C4-27DA-44CE-9ACF-7A8801418DC5"));

            var xMedications = xEncounter.CreateNode("medications");
            // Both medications reuse one fixed Guid for id and for prescriberInfo/id, so the
            // per-entry fillerOrderNum is the only id that differs between them.
            EZNode xMedication = xMedications.AddChild("medication");
            xMedication.AddChild("comment", "MEVACOR TAB 40MG (LOVASTATIN) 1 po qd Last Refill: 10/10/2001 11:00:00 AM #100 X 0 : John Q. Sample MD");
            xMedication.AddChild("drugName", "LOVASTATIN");
            xMedication.AddChild("refillsTotal", "1");
            xMedication.AddChild("ndcID", "67544022553");
            xMedication.SetAttribute("isSensitive", "false");
            xMedication.SetNodeValue("id", new Guid("3F7A58D0-1D24-4AC7-8700-B7416BA39CAE"));
            xMedication.SetNodeValue("startDate", (new NGValue(DateTime.Now)).GetDateInyyyyMMdd());
            xMedication.SetNodeValue("fillerOrderNum", Guid.NewGuid().ToString()); // random id needed to differentiate medications when importing DDValues
            xMedication.SetNodeValue("prescriberInfo/id", new Guid("3F7A58D0-1D24-4AC7-8700-B7416BA39CAE"));
            xMedication.SetNodeValue("prescriberInfo/contactInfo/email", "unittesting@vendor.example");

            xMedication = xMedications.AddChild("medication");
            xMedication.AddChild("comment", "NITROSTAT SUB 0.4MG (NITROGLYCERIN) 1 sl prn c/p, max of 3 in 15 min Last Refill: 10/10/2001 11:00:00 AM #100 X 0 : John Q. Sample MD");
            xMedication.AddChild("drugName", "NITROGLYCERIN");
            xMedication.AddChild("refillsTotal", "2");
            xMedication.AddChild("ndcID", "00002256002");
            xMedication.SetAttribute("isSensitive", "false");
            xMedication.SetNodeValue("id", new Guid("3F7A58D0-1D24-4AC7-8700-B7416BA39CAE"));
            xMedication.SetNodeValue("startDate", (new NGValue(DateTime.Now)).GetDateInyyyyMMdd());
            xMedication.SetNodeValue("fillerOrderNum", Guid.NewGuid().ToString()); // random id needed to differentiate medications when importing DDValues
            xMedication.SetNodeValue("prescriberInfo/id", new Guid("3F7A58D0-1D24-4AC7-8700-B7416BA39CAE"));
            xMedication.SetNodeValue("prescriberInfo/contactInfo/email", "unittesting@vendor.example");

            // The same allergy is written twice, once under the encounter and once under patient
            // demographics, each copy with a new external id attribute. Only the demographics copy
            // also gets the sensitivity attribute and a severity code.
            var xAllergies = xEncounter.CreateNode("allergies");
            var xAllergy = xAllergies.AddChild("allergy");
            xAllergy.AddChild("reactionDescription", "Nausea");
            xAllergy.AddChild("desc", "PERCOCET - Nausea");
            xAllergy.AddChild("code", "1741");
            xAllergy.AddChild("typeID", "1");
            xAllergy.AddChild("typeDescription", "Allergy");
            xAllergy.AddChild("id").SetAttribute("externalID", Guid.NewGuid().ToString());

            EZNode xPatientAllergies = iREM.CreateNode("demographics/allergies");
            var xPatientAllergy = xPatientAllergies.AddChild("allergy");
            xPatientAllergy.AddChild("reactionDescription", "Nausea");
            xPatientAllergy.AddChild("desc", "PERCOCET - Nausea");
            xPatientAllergy.AddChild("code", "1741");
            xPatientAllergy.AddChild("typeID", "1");
            xPatientAllergy.AddChild("typeDescription", "Allergy");
            xPatientAllergy.AddChild("id").SetAttribute("externalID", Guid.NewGuid().ToString());
            xPatientAllergy.SetAttribute("isSensitive", "false");
            xPatientAllergy.AddChild("severityCode", "6");
            xPatientAllergy.AddChild("id", (new Guid()).ToString());

            // Both transactions are posted with the current date formatted through NGValue.
            var xFinancials = xEncounter.CreateNode("financialTransactions");
            var xFinancial = xFinancials.AddChild("financialTransaction");
            xFinancial.AddChild("procedureCode", "90746");
            xFinancial.AddChild("procedureID", "90746");
            xFinancial.AddChild("postingDate", (new NGValue(DateTime.Now)).GetDateInyyyyMMdd());
            xFinancial.SetAttribute("isSensitive", "false");

            xFinancial = xFinancials.AddChild("financialTransaction");
            xFinancial.AddChild("procedureCode", "99244");
            xFinancial.AddChild("procedureID", "99244");
            xFinancial.AddChild("postingDate", (new NGValue(DateTime.Now)).GetDateInyyyyMMdd());
            xFinancial.SetAttribute("isSensitive", "false");

            // The subscriber id is nested under insuredsIDNumber as an ngPersonID child rather
            // than set as that element's text.
            var xInsurances = xEncounter.CreateNode("insurances");
            var xInsurance = xInsurances.AddChild("insurance");
            xInsurance.AddChild("payerID", "8D6B0028-C2FE-4D55-8111-3E7D83085131");
            xInsurance.AddChild("cob", "1");
            xInsurance.AddChild("planName", "Cigna");
            xInsurance.AddChild("policyNumber", "35211");
            xInsurance.AddChild("planEffectiveDate", "20070101");
            xInsurance.AddChild("planExpirationDate", "20071231");
            xInsurance.AddChild("employerID", "FD6052D1-F849-4F6D-903C-B9293B93FD0C");
            var xSubscriberID = xInsurance.AddChild("insuredsIDNumber");
            xSubscriberID.AddChild("ngPersonID", "123");

            // Every vital-sign reading is a literal string stored as given, and none is derived
            // from another here.
            var xVitalSigns = xEncounter.CreateNode("vitalSigns");
            EZNode xVitalSign = xVitalSigns.AddChild("vitalSign");
            xVitalSign.AddChild("id", "09263309-D776-4A4C-8BD4-26446750C06B");
            xVitalSign.AddChild("date", "20070609");
            xVitalSign.AddChild("time", "02:46 PM");
            xVitalSign.AddChild("id", "09263309-D776-4A4C-8BD4-26446750C06B");
            xVitalSign.AddChild("bpDiastolic", "80");
            xVitalSign.AddChild("bpSystolic", "120");
            xVitalSign.AddChild("pulseRate", "70");
            xVitalSign.AddChild("comments", "Test Vital Signs");
            xVitalSign.AddChild("bpCuffSize", "medium");
            xVitalSign.AddChild("bpTargetSiteCd", "Left Arm");
            xVitalSign.AddChild("bpBodyPosition2", "sitting");
            xVitalSign.AddChild("tempF", "98.0");
            xVitalSign.AddChild("tempC", "94.0");
            xVitalSign.AddChild("tempTarget", "Oral");
            xVitalSign.AddChild("htInGraph", "5.6");
            xVitalSign.AddChild("htCmGraph", "266.7");
            xVitalSign.AddChild("wtLbsGraph", "150.0");
            xVitalSign.AddChild("heightIn", "167.60");
            xVitalSign.AddChild("heightCm", "266.70");
            xVitalSign.AddChild("weightLb", "150.0");
            xVitalSign.AddChild("bmiCalc", "32.00");
            xVitalSign.AddChild("spO2Dtl", "99");
            xVitalSign.AddChild("spO2TargetSite", "Finger");

            // The immunization gets a new id and the current administered date on each call.
            // completedReason is added as an empty element while cancelledReason is filled.
            var xImmunizations = xEncounter.CreateNode("immunizations");
            var xImmunization = xImmunizations.AddChild("immunization");
            xImmunization.AddChild("id", System.Guid.NewGuid().ToString());
            xImmunization.AddChild("administrationSubIdCounter", "4");
            xImmunization.AddChild("administeredDate", new NGValue(DateTime.Now).GetDateInyyyyMMdd());
            xImmunization.AddChild("codeType", "SBADM");
            xImmunization.AddChild("codeValue", "35211");
            xImmunization.AddChild("actStatus", "completed");
            xImmunization.AddChild("administrationRoute", "SC");
            xImmunization.AddChild("actionCode", "AC");
            xImmunization.AddChild("lotNumber", "TestLotNumber");
            xImmunization.AddChild("cptDescription", "TestcptDescription");
            xImmunization.AddChild("originalText", "TestOriginalData");
            xImmunization.AddChild("manufacturerName", "TestmanufacturerNamer");
            xImmunization.AddChild("amount", "1000");
            xImmunization.AddChild("unitsCode", "1");
            xImmunization.AddChild("cvxDescription", "testcvxDescription");
            xImmunization.AddChild("notes", "TestNotes");
            xImmunization.AddChild("completedReason", string.Empty);
            xImmunization.AddChild("cancelledReason", "Intolerance");

            // Order and placer numbers are fixed text, so repeated calls produce orders with the
            // same numbers. Only the ordered test id inside the panel is new each time.
            var xLabOrders = xEncounter.CreateNode("labs");
            EZNode xOrder = xLabOrders.AddChild("labOrder");
            var xEnteredBy = xOrder.AddChild("enteredBy");
            xEnteredBy.AddChild("id", "0");
            var xName = xEnteredBy.AddChild("name");
            xName.AddChild("lastName", "Admin");
            xName.AddChild("firstName", "GalraNo");
            xOrder.AddChild("orderNumber", "ORDERGUID");
            xOrder.AddChild("placerOrderNum", "PLACERORDERNUM");
            xOrder.AddChild("orderPriority", "R");
            xOrder.AddChild("orderControl", "NW");
            xOrder.AddChild("galranoStatus", "Assigned");
            xOrder.AddChild("billingType", "T");
            xOrder.AddChild("createTimestamp", "20131210184255");
            // One panel with sequence number 1, whose panelId holds primary and alternate code,
            // description and coding system with identical values.
            var xPanels = xOrder.AddChild("panels");
            var xPanel = xPanels.AddChild("panel");
            var xGalraNoTestID = xPanel.AddChild("galraNoTestId");
            xGalraNoTestID.AddChild("orderedTestId", Guid.NewGuid().ToString());
            xPanel.AddChild("panelSeqNum", "1");
            EZNode xPanelID = xPanel.AddChild("panelId");
            xPanelID.AddChild("code", "BLC");
            xPanelID.AddChild("description", "Blood Culture");
            xPanelID.AddChild("codingSystem", "H");
            xPanelID.AddChild("alternateCode", "BLC");
            xPanelID.AddChild("alternateDescription", "Blood Culture");
            xPanelID.AddChild("alternateCodingSystem", "H");
         

        }

        /// <summary>
        /// Adds a document whose content is the Base64 of a short text encoded with
        /// Encoding.Default, along with a fresh id and status F. The path is the same encounter
        /// path that LoadTestPatient builds.
        /// </summary>
        public static void AddDocument(EZiREM iREM)
        {
            EZNode xDocument = iREM.CreateNode("/iREM/encounters/encounter/documents/document");
            xDocument.SetNodeValue("content",
                Convert.ToBase64String(Encoding.Default.GetBytes("This is a Document")));
            // DateTime.Now.ToString() follows the current culture's format, so the stored date
            // text varies with machine settings.
            xDocument.SetNodeValue("date", DateTime.Now.ToString());
            xDocument.SetNodeValue("contentType", "ASC");
            xDocument.SetNodeValue("description", "DBHelpers 1");
            xDocument.SetNodeValue("source", "file.dat");
            xDocument.SetNodeValue("id", Guid.NewGuid());
            xDocument.SetNodeValue("status", "F");
        }

        /// <summary>
        /// Same layout as AddDocument, but the content is an encoded web address with type URL and
        /// status P, and no id or source is set.
        /// </summary>
        public static void AddUrl(EZiREM iREM)
        {
            EZNode xDocument = iREM.CreateNode("/iREM/encounters/encounter/documents/document");
            xDocument.SetNodeValue("content",
                Convert.ToBase64String(Encoding.Default.GetBytes("http://www.google.com")));
            xDocument.SetNodeValue("date", DateTime.Now.ToString());
            xDocument.SetNodeValue("contentType", "URL");
            xDocument.SetNodeValue("description", "DBHelpers 1URL");
            xDocument.SetNodeValue("status", "P");
        }

        /// <summary>
        /// Writes the order id, the collection time and the passed test code, description and
        /// coding system under associatedOrder, with priority fixed to R. collectionDateTime is
        /// stored through ToString(), so its text follows the current culture.
        /// </summary>
        public static void AddAssociatedOrderToDocument(EZiREM iREM, Guid orderID, string testDescription,
            string testCode, string testCodingSystem, DateTime collectionDateTime)
        {
            EZNode xAssociatedOrder = iREM.CreateNode("/iREM/encounters/encounter/documents/document/associatedOrder");
            xAssociatedOrder.SetNodeValue("galraNoOrderID", orderID);
            xAssociatedOrder.SetNodeValue("collectionDateTime", collectionDateTime.ToString());
            xAssociatedOrder.SetNodeValue("priority", "R");
            xAssociatedOrder.SetNodeValue("testCode", testCode);
            xAssociatedOrder.SetNodeValue("testDescription", testDescription);
            xAssociatedOrder.SetNodeValue("testCodingSystem", testCodingSystem);
        }

        /// <summary>
        /// Builds one consent policy with a single rule whose effect is Y;
        /// LoadTestUnspecifiedConsent below is identical except that its effect is U.
        /// </summary>
        internal static void LoadTestPermitConsent(EZiREM iREM)
        {
            EZNode xConsentPolicy = iREM.CreateNode("/iREM/consentPolicies/consentPolicy");
            // Ticks give a description that changes on each call, so repeated loads do not share
            // one text.
            xConsentPolicy.SetNodeValue("consentPolicyDescription", DateTime.Now.Ticks.ToString());
            var xnodeRules = xConsentPolicy.CreateNode("rules");
            var xnodeRule = xnodeRules.CreateNode("rule");
            xnodeRule.SetNodeValue("consentPolicyDescription", DateTime.Now.Ticks.ToString());
            xnodeRule.SetNodeValue("ruleId", "2147475573");
            xnodeRule.SetNodeValue("effect", "Y");
            xConsentPolicy.SetNodeValue("ruleCombiningAlgId", "urn:oasis:names:tc:xacml:1.0:rule-combining-algorithm:first-applicable");
            xConsentPolicy.SetNodeValue("policyId", Guid.NewGuid().ToString());
            xConsentPolicy.SetNodeValue("action", "urn:ihe:iti:2007:DocumentRetrieve");
        }


        /// <summary>
        /// Same policy shape as the permit version, but the rule effect is U.
        /// </summary>
        internal static void LoadTestUnspecifiedConsent(EZiREM iREM)
        {
            EZNode xConsentPolicy = iREM.CreateNode("/iREM/consentPolicies/consentPolicy");
            xConsentPolicy.SetNodeValue("consentPolicyDescription", DateTime.Now.Ticks.ToString());
            var xnodeRules = xConsentPolicy.CreateNode("rules");
            var xnodeRule = xnodeRules.CreateNode("rule");
            xnodeRule.SetNodeValue("consentPolicyDescription", DateTime.Now.Ticks.ToString());
            xnodeRule.SetNodeValue("ruleId", "2147475573");
            xnodeRule.SetNodeValue("effect", "U");
            xConsentPolicy.SetNodeValue("ruleCombiningAlgId", "urn:oasis:names:tc:xacml:1.0:rule-combining-algorithm:first-applicable");
            xConsentPolicy.SetNodeValue("policyId", Guid.NewGuid().ToString());
            xConsentPolicy.SetNodeValue("action", "urn:ihe:iti:2007:DocumentRetrieve");
        }


        /// <summary>
        /// This method creates a ninety percent complete iREM using sample data provided for testing purposes.
        /// If it is necessary to add additional fields like dob, addresses, or multiple guarantors, please feel free to
        /// do so to facilitate testing.
        /// </summary>
        internal static void CreateDemographicsiREMPatientMRNIsPopulatedGuarantorIsSelfAndMRNIsBlankForGT1
            (EZiREM iREM, string externalId, bool useDifferentFirstName, string guarantorExternalId = null)
        {
            /*Header - START*/
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.DemographicImport.ToString());
            // Header values are fixed literals, so every document built here carries the same
            // message id and date.
            iREM.SetNodeValue("/iREM/header/date", "201305210924");
            iREM.SetNodeValue("/iREM/header/msgID", "AD130521092437WDY0");
            iREM.SetNodeValue("/iREM/header/externalSystem/name", "Orchard");
            iREM.SetNodeValue("/iREM/header/externalSystem/id", "2210");
            // CreateNode makes the practice element so the active attribute can be set on it
            // before its id is written through the absolute path.
            var practiceNode = iREM.CreateNode("/iREM/header/practices/practice");
            practiceNode.SetAttribute("active", "Y");
            iREM.SetNodeValue("/iREM/header/practices/practice/id", "0001");
            iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");
            /*Header - END*/

            /*demographics/patientInfo - START*/
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/mrn", "8000011756X");
            // A null, empty or whitespace externalId skips the patient external id block, which
            // leaves the MRN as the only patient identifier.
            if (!string.IsNullOrWhiteSpace(externalId))
            {
                iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", externalId);
                iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");
            }
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "6XWARREN");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "20130521");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/sex", "M");
            /*demographics/patientInfo - END*/

            /*demographics/guarantors 1of 2 - START guarantor 'IS' self*/
            iREM.SetNodeValue("/iREM/demographics/guarantors/guarantor/type", "P");

            // Without guarantorExternalId the guarantor reuses the patient's externalId. Example:
            // externalId "A1" with no guarantor id gives guarantor id "A1", and passing "B2" gives
            // "B2". A whitespace-only guarantorExternalId is not empty, so it is used as given,
            // unlike the IsNullOrWhiteSpace test on externalId.
            if (String.IsNullOrEmpty(guarantorExternalId))
            {
                iREM.SetNodeValue("/iREM/demographics/guarantors/guarantor/ids/externalIDs/externalID/id", externalId);
            }
            else
            {
                iREM.SetNodeValue("/iREM/demographics/guarantors/guarantor/ids/externalIDs/externalID/id", guarantorExternalId);
            }

            iREM.SetNodeValue("/iREM/demographics/guarantors/guarantor/ids/externalIDs/externalID/externalSystemID", "2210");
            iREM.SetNodeValue("/iREM/demographics/guarantors/guarantor/name/lastName", Helpers.LastName);
            // useDifferentFirstName adds a suffix to the guarantor's first name, so tests can make
            // guarantor and patient differ while last name, birth date and sex stay the same.
            if (useDifferentFirstName)
            {
                iREM.SetNodeValue("/iREM/demographics/guarantors/guarantor/name/firstName", "6XWARREN2");
            }
            else
            {
                iREM.SetNodeValue("/iREM/demographics/guarantors/guarantor/name/firstName", "6XWARREN");
            }

            iREM.SetNodeValue("/iREM/demographics/guarantors/guarantor/dob", "20130521");
            iREM.SetNodeValue("/iREM/demographics/guarantors/guarantor/sex", "M");
            iREM.SetNodeValue("/iREM/demographics/guarantors/guarantor/relationship", "99");
            /*guarantors 1of2 - END*/
        }
    }

}
