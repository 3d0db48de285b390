/*
 * Builds one QRDA document per fixture and checks its section count. Setup configures an outbound
 * XML AgentInfo with code-set, cross-reference and ID options, then loads a test patient into an
 * EZiREM. It fills in demographics, practice and enterprise IDs, a primary care provider,
 * encounter flags and a plan of care. LoadMeasuresTestData then appends another encounter with
 * diagnoses, medications and a lab panel. QRDAFormatter formats that iREM into QrdaDom, which the
 * tests read, and TearDown disposes the agent. The order of steps inside Setup matters, because
 * later steps query nodes that earlier steps created.
 */
using System;
using System.Globalization;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA;
using GalraNo.Interfaces.DTL.CDA.Qrda;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Tests rely on the protected fields that Setup fills in. Setup runs once per fixture, so all
    /// tests share one formatted QrdaDom and must not change it.
    /// </summary>
    public class TestQrdaFormatterBase
    {
        protected AgentInfo AgentInfo;
        protected EZiREM EzIRemQrda;
        /// <summary>
        /// Random per run. It is passed to LoadTestPatient and also written into the patient's
        /// personNumber, so the two agree.
        /// </summary>
        private Guid personId;
        protected QRDAFormatter QrdaFormatter;
        protected EZDom QrdaDom;
        /// <summary>
        /// Captured once at the start of Setup. Only the plan-of-care date reads it; the other
        /// dates call DateTime.Now again.
        /// </summary>
        protected DateTime Now;

        /// <summary>
        /// Default setup
        /// </summary>
        [TestFixtureSetUp]
        public void Setup()
        {
            Now = DateTime.Now;
            // Instantiate the agent
            AgentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Out, AgentBehaviorInfo.DTLFormatEnum.Xml, AgentBehaviorInfo.ProcessingTypeEnum.Batched);
            // Practice "0001" matches the practiceId written on the encounter in
            // LoadMeasuresTestData.
            AgentInfo.Options["Practice_Id"] = new NGValue("0001");
            AgentInfo.Options["Interface_User_Id"] = new NGValue(0);
            AgentInfo.Options["DefaultStyleSheetURI"] = new NGValue("CCD.xsl");
            AgentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("Yes");
            AgentInfo.Options["Use_Code_Xref"] = new NGValue("Yes");
            AgentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            AgentInfo.Options["Code_Set_For_Confidentiality"] = new NGValue("2.16.840.1.113883.1.11.16926");
            AgentInfo.Options["Code_Set_For_Gender"] = new NGValue("2.16.840.1.113883.1.11.1");
            AgentInfo.Options["Code_Set_For_Diagnosis_Clinical_Status"] = new NGValue("2.16.840.1.113883.6.96");
            AgentInfo.Options["Code_Set_For_Route_Of_Administration"] = new NGValue("2.16.840.1.113883.3.26.1.1.1");
            AgentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            AgentInfo.Options["Code_Set_For_Allergy_Severity"] = new NGValue("2.16.840.1.113883.6.96");
            AgentInfo.Options["Code_Tables_External_System_Name"] = new NGValue("CCDA");
            AgentInfo.Options["Mstr_lists_External_System_Name"] = new NGValue("CCDA");
            AgentInfo.Options["Code_Set_For_Form_Dosage_Form_Code"] = new NGValue("2.16.840.1.113883.3.88.12.3221.8.11");
            AgentInfo.Options["Document_Format"] = new NGValue("C32 v2.5");
            AgentInfo.Options["Encounter_Id_Xref"] = new NGValue("Internal Encounter ID");

            // The ID settings hold a single InternalId item and are stored as the string that
            // SerializeThis returns.
            var idSettings = new IDCollection("")
                            {
                                new IDItem(IDType.InternalId)
                            };
            AgentInfo.Options["IDSettings"] = new NGValue(idSettings.SerializeThis());
            AgentInfo.Options["Use_Payor_Code_Xref"] = new NGValue("Yes");
            AgentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("Orchard");

            AgentInfo.Options["Code_Set_For_Insurance_Type"] = new NGValue("2.16.840.1.113883.3.221.5");
            personId = Guid.NewGuid();
            // Local to Setup and only passed to LoadTestPatient.
            var encounterId = Guid.NewGuid();

            // Generate the iREM
            EzIRemQrda = new EZiREM(AgentInfo);
            // The patient, practice, enterprise and encounter nodes read further down are expected
            // to exist after this call.
            iREMHelpers.LoadTestPatient(EzIRemQrda, personId, encounterId);
            EzIRemQrda.SetNodeValue("/iREM/header/purpose", Purpose.Clinical.ToString());
            EzIRemQrda.SetNodeValue("/iREM/header/user/id", "0");

            // Set Patient Information
            var patientInfo = EzIRemQrda.GetNode("/iREM/demographics/patientInfo");
            patientInfo.SetNodeValue("ids/personNumber", personId.ToString());
            patientInfo.AddChild("sex", "F");

            // practice id
            var practiceNode = EzIRemQrda.GetNode("/iREM/header/practices/practice[@active ='Y']/id");
            // The practice node is chosen by its active='Y' attribute, and a fresh GUID becomes
            // its externalID on each run.
            practiceNode.SetAttribute("externalID", Guid.NewGuid().ToString());

            // Enterprise Id
            var enterpriseNode = EzIRemQrda.GetNode("/iREM/header/enterprise/id");
            enterpriseNode.SetAttribute("externalID", Guid.NewGuid().ToString());

            // Runs after patientInfo is filled in and adds primaryCareProvider beneath it.
            GenerateReportingProvider();

            EzIRemQrda.SetNodeValue("/iREM/header/practices/practice[@active ='Y']/name", "testQrdaPractice"); // Make sure the practice name maps to a CCDA facility name tag

            // setting the unknownStrengthInd for medication to true
            foreach (var node in EzIRemQrda.GetNodes("/iREM/encounters/encounter/medications/medication"))
            {
                // Only medications already in the iREM get this flag; those added later by
                // LoadMeasuresTestData do not.
                node.AddChild("unknownStrengthInd", "Y");
            }

            // Erx = true for encounter
            foreach (var node in EzIRemQrda.GetNodes("/iREM/encounters/encounter"))
            {
                // Like the loop above, this touches only encounters loaded so far. The encounter
                // added in LoadMeasuresTestData therefore gets no Erx or encTimestamp, though it
                // sets its own location. encTimestamp uses the invariant culture, so its text does
                // not depend on the machine's locale.
                node.AddChild("Erx", "true");
                node.AddChild("encTimestamp", DateTime.Now.ToString(CultureInfo.InvariantCulture));
                node.AddChild("location").AddChild("id", Guid.NewGuid().ToString());
            }

            // Create plan of care
            var planOfCareNode = EzIRemQrda.Root.AddChild("planOfCareList").AddChild("planOfCare");
            // The planOfCareList goes directly under the iREM root, with one ordered entry dated
            // Now in yyyyMMdd form.
            planOfCareNode.AddChild("description", "Smoking cessation assistance");
            planOfCareNode.AddChild("date", Now.ToString("yyyyMMdd"));
            planOfCareNode.AddChild("id", Guid.NewGuid().ToString());
            planOfCareNode.AddChild("status", "ordered");

            // Runs after the two encounter loops, which is why its encounter is left out of them.
            LoadMeasuresTestData(EzIRemQrda);

            // Format the output
            QrdaFormatter = new QRDAFormatter(AgentInfo);

            // Empty target that Format fills; tests read the result through QrdaDom.
            QrdaDom = new EZDom();
            // The reporting-period params node is created from the iREM, with from and to written
            // in yyyyMMdd form.
            var params1 = EzIRemQrda.CreateNode("QRDA");

            //Generate the params
            params1.AddChild("from", new DateTime(DateTime.Now.Year, 1, 1).ToString("yyyyMMdd"));
            // Jan 1 of next year minus one day is Dec 31 of this year. With from set to Jan 1, the
            // range covers the whole current calendar year, leap day included.
            params1.AddChild("to", new DateTime(DateTime.Now.Year + 1, 1, 1).AddDays(-1).ToString("yyyyMMdd"));
            // Sets enabled=false on the practicePersonProviderMeasureList element.
            params1.AddChild("practicePersonProviderMeasureList").SetAttribute("enabled", "false");

            // Must come after every iREM change above, because QrdaDom reflects the iREM as it
            // stands at this call.
            QrdaFormatter.Format(QrdaDom, EzIRemQrda);
        }

      
        /// <summary>
        /// Adds an encounter for practice "0001" dated today, with three diagnoses, two medications
        /// and one lab panel holding one result. Diagnosis instance IDs and medication filler
        /// numbers get fresh GUIDs, so those IDs differ between runs.
        /// </summary>
        private void LoadMeasuresTestData(EZiREM iRemQrda)
        {
            // The null cast selects the CreateNode overload that takes an EZNode parent and a
            // path.
            var encounterNode = iRemQrda.CreateNode((EZNode)null, "/iREM/encounters/encounter"); // create an encounter

            encounterNode.AddChild("id", Guid.NewGuid().ToString());
            encounterNode.AddChild("practiceId", "0001");
            encounterNode.AddChild("admitDate", new NGValue(DateTime.Now).GetDateInyyyyMMdd());
            encounterNode.AddChild("location").AddChild("id", Guid.NewGuid().ToString());
            
            // Add encounter diagnosis

            var diagnosisNodes = encounterNode.CreateNode("diagnoses");

            // Each diagnosis uses its code as its id, is marked not sensitive, and shares one
            // fixed status GUID with the others.
            var diagNode = diagnosisNodes.AddChild("diagnosis");
            diagNode.AddChild("code", "478.9");
            diagNode.AddChild("id", "478.9");
            diagNode.AddChild("description", "UPPER RESPIRATORY INFECTION");
            diagNode.AddChild("diagnosedDate", new NGValue(DateTime.Now).GetDateInyyyyMMdd());
            diagNode.SetNodeValue("instance/externalID", Guid.NewGuid().ToString());
            diagNode.SetAttribute("isSensitive", "false");
            diagNode.SetNodeValue("status/id", new Guid("234802C4-27DA-44CE-9ACF-7A8801418DC5"));

            var diagNode1 = diagnosisNodes.AddChild("diagnosis");
            diagNode1.AddChild("code", "034.0");
            diagNode1.AddChild("id", "034.0");
            diagNode1.AddChild("description", "CORONARY ARTERY DISEASE");
            diagNode1.AddChild("diagnosedDate", new NGValue(DateTime.Now).GetDateInyyyyMMdd());
            diagNode1.SetNodeValue("instance/externalID", Guid.NewGuid().ToString());
            diagNode1.SetAttribute("isSensitive", "false");
            diagNode1.SetNodeValue("status/id", new Guid("234802C4-27DA-44CE-9ACF-7A8801418DC5"));

            var diagNode2 = diagnosisNodes.AddChild("diagnosis");
            diagNode2.AddChild("code", "414.00");
            diagNode2.AddChild("id", "414.00");
            diagNode2.AddChild("description", "Streptococcal sore throat");
            diagNode2.AddChild("diagnosedDate", new NGValue(DateTime.Now).GetDateInyyyyMMdd());
            diagNode2.SetNodeValue("instance/externalID", Guid.NewGuid().ToString());
            diagNode2.SetAttribute("isSensitive", "false");
            diagNode2.SetNodeValue("status/id", new Guid("234802C4-27DA-44CE-9ACF-7A8801418DC5"));

            // adding medication information
            var medicationNodes = encounterNode.CreateNode("medications");

            // Both medications use one fixed GUID for both their id and their prescriber id, and
            // each gets a fresh fillerOrderNum.
            var sessionNode = medicationNodes.AddChild("medication");
            sessionNode.AddChild("comment", "Methylphenidate Hydrochloride 2 MG/ML Oral Solution");
            sessionNode.AddChild("drugName", "Methylphenidate Hydrochloride 2 MG/ML Oral Solution");
            sessionNode.AddChild("refillsTotal", "1");
            sessionNode.AddChild("ndcID", "51991071350");
            sessionNode.SetAttribute("isSensitive", "false");
            sessionNode.SetNodeValue("id", new Guid("3F7A58D0-1D24-4AC7-8700-B7416BA39CAE"));
            sessionNode.SetNodeValue("startDate", new NGValue(DateTime.Now).GetDateInyyyyMMdd());
            sessionNode.SetNodeValue("fillerOrderNum", Guid.NewGuid().ToString());
            sessionNode.SetNodeValue("prescriberInfo/id", new Guid("3F7A58D0-1D24-4AC7-8700-B7416BA39CAE"));
            sessionNode.SetNodeValue("prescriberInfo/contactInfo/email", "unittesting@mail.example");

            var sessionNode1 = medicationNodes.AddChild("medication");
            sessionNode1.AddChild("comment", "24 HR Minocycline 105 MG Extended Release Tablet");
            sessionNode1.AddChild("drugName", "M24 HR Minocycline 105 MG Extended Release Tablet");
            sessionNode1.AddChild("refillsTotal", "1");
            sessionNode1.AddChild("ndcID", "99207046730");
            sessionNode1.SetAttribute("isSensitive", "false");
            sessionNode1.SetNodeValue("id", new Guid("3F7A58D0-1D24-4AC7-8700-B7416BA39CAE"));
            sessionNode1.SetNodeValue("startDate", new NGValue(DateTime.Now).GetDateInyyyyMMdd());
            sessionNode1.SetNodeValue("fillerOrderNum", Guid.NewGuid().ToString());
            sessionNode1.SetNodeValue("prescriberInfo/id", new Guid("3F7A58D0-1D24-4AC7-8700-B7416BA39CAE"));
            sessionNode1.SetNodeValue("prescriberInfo/contactInfo/email", "unittesting@mail.example");
            // Create Lab node

            var labOrderPanelNode = encounterNode.CreateNode("labs").CreateNode("labOrder").CreateNode("panels"); // lab order node => panel node
            // The chained CreateNode calls place the panel at labs/labOrder/panels/panel under the
            // encounter.
            var panelNode = labOrderPanelNode.AddChild("panel");

            var panelIdNode = panelNode.AddChild("panelId");
            panelIdNode.AddChild("code", "11268-0");
            panelIdNode.AddChild("codingSystem", "LOINC");
            panelIdNode.AddChild("description", "Streptococcus pyogenes [Presence] in Throat by Organism specific culture");

            var labResultNode = panelNode.AddChild("labResults").AddChild("labResult");
            // The result repeats the panel's code and records the value "N".
            var resultId = labResultNode.AddChild("resultId");
            resultId.AddChild("code", "11268-0");
            resultId.AddChild("codingSystem", "LN");
            resultId.AddChild("resultValue", "N");
        }

        /// <summary>
        /// Default teardown
        /// </summary>
        [TestFixtureTearDown]
        public void TearDown()
        {
            // If Setup failed before AgentInfo was built, there is nothing to dispose. Setting it
            // to null after Dispose makes a second call do nothing.
            if (AgentInfo == null)
            {
                return;
            }
            AgentInfo.Dispose();
            AgentInfo = null;
        }

        /// <summary>
        /// Builds the patient's primaryCareProvider node with a fresh GUID id, name, NPI, DEA,
        /// address and phone numbers. The SSN and zip go through NGValue's GetNGSSN and GetNGZip
        /// before they are stored.
        /// </summary>
        private void GenerateReportingProvider()
        {
            var reportingProvicer = EzIRemQrda.CreateNode("/iREM/demographics/patientInfo/primaryCareProvider");
            reportingProvicer.SetNodeValue("id", Guid.NewGuid().ToString());
            reportingProvicer.SetNodeValue("ssn", new NGValue("123-456-7890").GetNGSSN());
            reportingProvicer.SetNodeValue("name/lastName", "QrdaLaset");
            reportingProvicer.SetNodeValue("name/firstName", "QrdaFirst");
            reportingProvicer.SetNodeValue("name/middleName", "M");
            reportingProvicer.SetNodeValue("name/degree", "MD");
            reportingProvicer.SetNodeValue("npi", "NationalProviderID");
            reportingProvicer.SetNodeValue("dea", "dea");
            reportingProvicer.SetNodeValue("contactInfo/address/addr1", "AddressLine1");
            reportingProvicer.SetNodeValue("contactInfo/address/addr2", "AddressLine2");
            reportingProvicer.SetNodeValue("contactInfo/address/city", "City");
            reportingProvicer.SetNodeValue("contactInfo/address/state", "PA");
            reportingProvicer.SetNodeValue("contactInfo/address/zip", new NGValue("12123").GetNGZip());
            reportingProvicer.SetNodeValue("contactInfo/home/number", "123-222-2222");
            reportingProvicer.SetNodeValue("contactInfo/work/number", "123-222-2222");
            reportingProvicer.SetNodeValue("contactInfo/work/extension", "123");
            reportingProvicer.SetNodeValue("contactInfo/mobile/number", "123-222-2222");
            reportingProvicer.SetNodeValue("contactInfo/email", "test@email.com");
            reportingProvicer.SetNodeValue("contactInfo/homeFax/number", "123-222-2222");
            reportingProvicer.SetNodeValue("contactInfo/workFax/number", "123-222-2222");
            reportingProvicer.SetNodeValue("contactInfo/pager/number", "123-222-2222");
        }

        // Test Cases
        [Test]
        public void Should_Format_All_Section_In_QRDADocument()
        {

            // Exactly three sections must come out of structuredBody; adding or removing data in
            // Setup can change this count.
            Assert.That(this.QrdaDom.GetNodes("/ClinicalDocument/component/structuredBody/component/section").Count == 3);
        }


    }
}
