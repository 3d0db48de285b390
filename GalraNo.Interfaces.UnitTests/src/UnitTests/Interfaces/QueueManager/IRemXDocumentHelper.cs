/*
 * Builds in-memory iREM XML trees with fixed sample values for unit tests of queue-manager message
 * handling. Every public factory starts from CreateSkeletonIRem, overwrites the header purpose
 * when it needs a different message kind, and then calls Add helpers that append sections. The
 * order of those calls matters, because later helpers find their parent through chained Element
 * calls. The public constants are the values written into the vital-signs and template-data rows,
 * so tests can compare against them without reading the XML back. Each call returns a new tree,
 * and no state is kept between calls apart from those constants.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager
{
    /// <summary>
    /// Holds only static members and keeps no fields other than constants, so each tree a factory
    /// returns is separate and a test may change it freely.
    /// </summary>
    internal class IRemXDocumentHelper
    {
        /// <summary>
        /// Vital-sign values are written as the value attributes of column elements by
        /// AddTemplateForVitalSigns, and most of them also by AddTemplateForTemplateData. All are
        /// strings, so tests compare them as text, for example "98.4" rather than a number.
        /// </summary>
        public const string VITAL_SIGNS_RESP_RATE = "12";
        public const string VITAL_SIGNS_SPO2_RATE = "99";
        public const string VITAL_SIGNS_SPO2_SITE = "FINGER";
        public const string VITAL_SIGNS_HEIGHT_IN = "167.6";
        public const string VITAL_SIGNS_WEIGHT_LB = "150";
        public const string VITAL_SIGNS_TEMP_F = "98.4";
        public const string VITAL_SIGNS_TEMP_SITE = "ORAL";
        public const string VITAL_SIGNS_PULSE_RATE = "70";
        public const string VITAL_SIGNS_PULSE_SITE = "RIGHT";
        /// <summary>
        /// VITAL_SIGNS_BP_SYS and VITAL_SIGNS_WEIGHT_LB share the text "150". The template-data row
        /// writes that value as a literal instead of through these constants, so changing a
        /// constant here does not change that row.
        /// </summary>
        public const string VITAL_SIGNS_BP_SYS = "150";
        public const string VITAL_SIGNS_BP_DIA = "100";
        /// <summary>
        /// Text of the RTF note, which only the template-data row carries.
        /// </summary>
        public const string EQUIPEMENT_TEMPLATE_DATA_NOTE = "TEST NOTE";

        /// <summary>
        /// The minimal root every factory starts from: version 5.0.0, minorVersion 1.0, and a
        /// header whose purpose stays LabResults unless a caller overwrites it.
        /// </summary>
        public static XElement CreateSkeletonIRem()
        {
            return new XElement("iREM",
                new XAttribute("version", "5.0.0"),
                new XAttribute("minorVersion", "1.0"),
                new XElement("header",
                    new XElement("purpose", "LabResults")));
        }

        /// <summary>
        /// Allergy message with one encounter holding three generic allergies, numbered 1 to 3.
        /// </summary>
        public static XElement CreateAllergyIRem()
        {
            var iRem = CreateSkeletonIRem();
            // Setting Value replaces only the purpose text and keeps the element in place.
            // Factories that skip this step, such as CreateIRemWithEnterprise, keep LabResults.
            iRem.Element("header").Element("purpose").Value = "Allergy";
            // The encounter must exist before AddAllergies runs. That helper reaches the encounter
            // through Element calls, which return null when the element is absent, and the next
            // call on that null throws NullReferenceException.
            AddEncounter(iRem);
            AddAllergies(iRem);
            return iRem;
        }

        /// <summary>
        /// Same as CreateAllergyIRem but with a single allergy whose code 7333 and type ID 2 match
        /// the first allergy in CreateAllergyIRemWithMedications.
        /// </summary>
        public static XElement CreateAllergyIRemWithOneAllergy()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "Allergy";
            AddEncounter(iRem);
            AddOneAllergy(iRem);
            return iRem;
        }

        /// <summary>
        /// Allergy message with two allergies that carry medication-style codes and descriptions
        /// under distinct external codes.
        /// </summary>
        public static XElement CreateAllergyIRemWithMedications()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "Allergy";
            AddEncounter(iRem);
            // Puts a real-looking code and a type ID of "2" into two allergies, unlike the generic
            // Code/TypeID strings. The text "A &amp; D" is taken as literal characters, so
            // XElement escapes the ampersand again when it writes the XML.
            iRem.Element("encounters").Element("encounter").Add(new XElement("allergies",
                CreateAllergyElement("ExtCode1", "ExtTypeId1", "7333", "2", "A &amp; D Zinc Oxide Cream", "Medication Name"),
                CreateAllergyElement("ExtCode2", "ExtTypeId2", "10007", "2", "Medication Name", "Medication Name")
            ));
            return iRem;
        }

        /// <summary>
        /// Allergy message whose only allergy has just extCode and extTypeID, with no code, typeID,
        /// desc or typeDescription children.
        /// </summary>
        public static XElement CreateAllergyIRemWithEmptyAllergyNode()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "Allergy";
            AddEncounter(iRem);
            iRem.Element("encounters").Element("encounter").Add(new XElement("allergies",
                CreateIncompleteAllergyElement("ExtCode1", "ExtTypeId1")
            ));
            return iRem;
        }

        /// <summary>
        /// Allergy message whose encounter holds an allergies element with no allergy children at
        /// all.
        /// </summary>
        public static XElement CreateAllergyIRemWithNoAllergyNode()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "Allergy";
            AddEncounter(iRem);
            iRem.Element("encounters").Element("encounter").Add(new XElement("allergies"));
            return iRem;
        }

        /// <summary>
        /// Document message: one encounter with three documents whose content is Base64 text and
        /// whose category lists hold three, one and one entries.
        /// </summary>
        public static XElement CreateDocumentIRem()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "Document";
            AddEncounter(iRem);
            AddDocuments(iRem);
            return iRem;
        }

        /// <summary>
        /// MedicationInsert message with one encounter holding three medications numbered 1 to 3.
        /// </summary>
        public static XElement CreateMedicationIRem()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "MedicationInsert";
            AddEncounter(iRem);
            AddMedications(iRem);
            return iRem;
        }

        /// <summary>
        /// Immunization message with one encounter holding three immunizations numbered 1 to 3.
        /// </summary>
        public static XElement CreateImmunizationIRem()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "Immunization";
            AddEncounter(iRem);
            AddImmunizations(iRem);
            return iRem;
        }

        /// <summary>
        /// Lab message with one order built with index 1. Its fields read PlacerOrderNumber1,
        /// OrderNumber1 and so on, and its single panel has code Code1.
        /// </summary>
        public static XElement CreateLabOrderIRem()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "LabResults";
            AddEncounter(iRem);
            // AddLabsSection must run before any lab-order helper, because lab orders are appended
            // into the labs element it creates.
            AddLabsSection(iRem);
            AddLabOrder(iRem, 1);
            return iRem;
        }

        /// <summary>
        /// Lab message whose labs element exists but holds no labOrder.
        /// </summary>
        public static XElement CreateLabOrderIRemWithEmptyLabsNode()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "LabResults";
            AddEncounter(iRem);
            AddLabsSection(iRem);
            return iRem;
        }

        /// <summary>
        /// One lab order like the one in CreateLabOrderIRem, but its panel also has a galraNoTestId
        /// block with orderedTestId TestId1 and id 1.
        /// </summary>
        public static XElement CreateLabOrderIRemWithLabTestId()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "LabResults";
            AddEncounter(iRem);
            AddLabsSection(iRem);
            AddLabOrderWithNgTestId(iRem, 1);
            return iRem;
        }

        /// <summary>
        /// Two lab orders with two panels each. Order 1 gets panels 1 and 2, and order 2 gets
        /// panels 2 and 3. Panel index 2, with TestId2, code Code2 and id 2, therefore appears in
        /// both orders.
        /// </summary>
        public static XElement CreateMultipleLabsWithPanelsWithTestId()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "LabResults";
            AddEncounter(iRem);
            AddLabsSection(iRem);
            AddLabWithMultiplePanelsWithNgTestId(iRem, 1);
            AddLabWithMultiplePanelsWithNgTestId(iRem, 2);
            return iRem;
        }

        /// <summary>
        /// HIE document message with no encounter. Instead, an hie/import/submissionSet path holds
        /// two hieDocument entries.
        /// </summary>
        public static XElement CreateHIEDocumentIRem()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "HIEDocument";
            // AddQueryResponse builds the hie/import/submissionSet path that AddHieDocuments looks
            // up, so these two calls must stay in this order.
            AddQueryResponse(iRem);
            AddHieDocuments(iRem);
            return iRem;
        }

        /// <summary>
        /// Lab message with one labOrder element that has no children, so it lacks an orderNumber
        /// along with every other field.
        /// </summary>
        public static XElement CreateLabOrderIRemWithNoOrderNumber()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "LabResults";
            AddEncounter(iRem);
            AddLabsSection(iRem);
            AddEmptyLabOrder(iRem);
            return iRem;
        }

        /// <summary>
        /// This factory and the similar single-section ones below leave the purpose at LabResults
        /// and add only the one section they name.
        /// </summary>
        public static XElement CreateIRemWithEnterprise(string id)
        {
            var toReturn = CreateSkeletonIRem();
            AddEnterprise(toReturn, id);
            return toReturn;
        }

        public static XElement CreateIRemWithPractice(string id)
        {
            var toReturn = CreateSkeletonIRem();
            // The practice id ends up three levels deep, under header/practices/practice/id.
            AddPractice(toReturn, id);
            return toReturn;
        }

        /// <summary>
        /// Uses the AddEncounter overload that writes an id and an admitDate of 19951202 next to
        /// the location.
        /// </summary>
        public static XElement CreateIRemWithEncounterID(string id)
        {
            var toReturn = CreateSkeletonIRem();
            AddEncounter(toReturn, id);
            return toReturn;
        }

        /// <summary>
        /// Adds one encounter whose id element is present but empty; no labs element is added.
        /// </summary>
        public static XElement CreateIRemWithLabAndFreeEncounterNode()
        {
            var toReturn = CreateSkeletonIRem();
            AddEncounter(toReturn, string.Empty);
            return toReturn;
        }

        /// <summary>
        /// Encounter with the given id, plus a labs section holding one order built with index 1.
        /// </summary>
        public static XElement CreateIRemWithEncounterIDAndLab(string id)
        {
            var toReturn = CreateSkeletonIRem();
            AddEncounter(toReturn, id);
            AddLabsSection(toReturn);
            AddLabOrder(toReturn, 1);
            return toReturn;
        }

        /// <summary>
        /// The external system is stored under the header, so this tree has a header but no
        /// encounter or patient.
        /// </summary>
        public static XElement CreateIRemWithExternalSystem(string id, string name)
        {
            var toReturn = CreateSkeletonIRem();
            AddExternalSystem(toReturn, id, name);
            return toReturn;
        }

        /// <summary>
        /// Adds demographics directly under the root, after the header; no encounter is created.
        /// </summary>
        public static XElement CreateIRemWithPatient()
        {
            var toReturn = CreateSkeletonIRem();
            AddPatient(toReturn);
            return toReturn;
        }

        /// <summary>
        /// Patient whose externalIDs holds two entries: ExternalId with externalSystemId from
        /// AddPatient, then ExternalId_0 with externalSystemId_0.
        /// </summary>
        public static XElement CreateIRemWithMultipleExternalIdsForPatient()
        {
            var toReturn = CreateSkeletonIRem();
            AddPatient(toReturn);
            // AddPatient must come first, since AddAdditionalExternalId walks down to its
            // externalIDs element. The returned element is the same tree, so it is not needed
            // here.
            AddAdditionalExternalId(toReturn, 0);
            return toReturn;
        }

        /// <summary>
        /// Document purpose, but the encounter carries a provider instead of documents.
        /// </summary>
        public static XElement CreateIRemWithProvider()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "Document";
            AddEncounter(iRem);
            AddProvider(iRem);
            return iRem;
        }

        /// <summary>
        /// HIE provider message with no encounter; the provider sits under workflow/providers
        /// instead.
        /// </summary>
        public static XElement CreateIRemWithHieProvider()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "HIEDocument";
            // AddWorkflow creates the providers element that AddWorkflowProvider appends to, so
            // this order is required.
            AddWorkflow(iRem);
            AddWorkflowProvider(iRem);
            return iRem;
        }

        /// <summary>
        /// Three lab orders with indexes 1, 2 and 3, each with its own panel, appended in index
        /// order.
        /// </summary>
        public static XElement CreateIRemWithMultipleLabs()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "LabResults";
            AddEncounter(iRem);
            AddLabsSection(iRem);
            AddLabOrder(iRem, 1);
            AddLabOrder(iRem, 2);
            AddLabOrder(iRem, 3);
            return iRem;
        }

        /// <summary>
        /// Three labOrder elements with no children, all inside one labs section.
        /// </summary>
        public static XElement CreateIRemWithMultipleEmptyLabs()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "LabResults";
            AddEncounter(iRem);
            AddLabsSection(iRem);
            AddEmptyLabOrder(iRem);
            AddEmptyLabOrder(iRem);
            AddEmptyLabOrder(iRem);
            return iRem;
        }

        /// <summary>
        /// Appends demographics to whatever element it is given; the factories pass the root. All
        /// values are fixed sample text, with one externalID that AddAdditionalExternalId can add
        /// to.
        /// </summary>
        public static void AddPatient(XElement element)
        {
            element.Add(
            new XElement("demographics",
                new XElement("patientInfo",
                    new XElement("dob", "19550614"),
                    new XElement("sex", "sex"),
                    new XElement("ids",
                        new XElement("ssn", "1234567890"),
                        new XElement("personNumber", "PersonNumber"),
                        new XElement("ngPersonID", "NGPersonID"),
                        new XElement("externalIDs",
                            new XElement("externalID",
                                new XElement("id", "ExternalId"),
                                new XElement("externalSystemID", "externalSystemId")))),
                    new XElement("name",
                         new XElement("firstName", "FirstName"),
                         new XElement("middleName", "MiddleName"),
                         new XElement("lastName", "LastName")),
                    new XElement("contactInfo",
                        new XElement("home",
                            new XElement("number", "PhoneNumber"))))));
        }

        /// <summary>
        /// Overload with no id, so the encounter holds only the location. Calling it twice would
        /// add a second encounters element, and the helpers that use Element would keep writing
        /// into the first one.
        /// </summary>
        public static void AddEncounter(XElement element)
        {
            element.Add(new XElement("encounters",
                new XElement("encounter",
                    CreateLocationElement())));
        }

        /// <summary>
        /// Creates workflow with an empty providers element for AddWorkflowProvider to fill.
        /// </summary>
        public static void AddWorkflow(XElement element)
        {
            element.Add(new XElement("workflow", new XElement("providers")));
        }

        /// <summary>
        /// Uses the same id and name values as AddProvider (Id1 and FirstName1, MiddleName1,
        /// LastName1) but places them under workflow/providers. Each call appends one more
        /// provider.
        /// </summary>
        public static void AddWorkflowProvider(XElement element)
        {
            element.Element("workflow").Element("providers").Add(new XElement("provider",
                    new XElement("id", "Id1"),
                    new XElement("name",
                        new XElement("firstName", "FirstName1"),
                        new XElement("middleName", "MiddleName1"),
                        new XElement("lastName", "LastName1"))));
        }

        /// <summary>
        /// Adds id and admitDate after location. An empty id string still produces the id element,
        /// which CreateIRemWithLabAndFreeEncounterNode relies on.
        /// </summary>
        public static void AddEncounter(XElement element, string id)
        {
            element.Add(new XElement("encounters",
                new XElement("encounter",
                    CreateLocationElement(),
                    new XElement("id", id),
                    new XElement("admitDate", "19951202"))));
        }

        /// <summary>
        /// Every field of each allergy ends in the same number; for example, the second allergy
        /// reads ExtCode2, ExtTypeId2, Code2, TypeID2, Desc2 and TypeDesc2.
        /// </summary>
        public static void AddAllergies(XElement element)
        {
            element.Element("encounters").Element("encounter").Add(new XElement("allergies",
                CreateAllergyElement("ExtCode1", "ExtTypeId1", "Code1", "TypeID1", "Desc1", "TypeDesc1"),
                CreateAllergyElement("ExtCode2", "ExtTypeId2", "Code2", "TypeID2", "Desc2", "TypeDesc2"),
                CreateAllergyElement("ExtCode3", "ExtTypeId3", "Code3", "TypeID3", "Desc3", "TypeDesc3")));
        }

        public static void AddOneAllergy(XElement element)
        {
            element.Element("encounters").Element("encounter").Add(new XElement("allergies",
                CreateAllergyElement("ExtCode1", "ExtTypeId1", "7333", "2", "A &amp; D Zinc Oxide Cream", "Medication Name")));
        }

        /// <summary>
        /// The first document lists three categories and the other two list one each.
        /// CreateDocumentElement Base64-encodes the content strings before storing them.
        /// </summary>
        public static void AddDocuments(XElement element)
        {
            element.Element("encounters").Element("encounter").Add(new XElement("documents",
                CreateDocumentElement("ThisIsContent1", "ASC", "Description1", "Source1", new List<string> { "Category1", "Category2", "Category3" }),
                CreateDocumentElement("ThisIsContent2", "DOC", "Description2", "Source2", new List<string> { "Category4" }),
                CreateDocumentElement("ThisIsContent3", "BMP", "Description3", "Source3", new List<string> { "Category5" })));
        }

        /// <summary>
        /// Three immunizations whose amount, codeText and unitsCode all end in the same number, 1
        /// to 3.
        /// </summary>
        public static void AddImmunizations(XElement element)
        {
            element.Element("encounters").Element("encounter").Add(new XElement("immunizations",
                CreateImmunizationElement("Amount1", "CodeText1", "UnitsCode1"),
                CreateImmunizationElement("Amount2", "CodeText2", "UnitsCode2"),
                CreateImmunizationElement("Amount3", "CodeText3", "UnitsCode3")));
        }

        /// <summary>
        /// Appends externalSystem to the header after purpose; the caller's id and name are stored
        /// as given.
        /// </summary>
        public static void AddExternalSystem(XElement element, string id, string name)
        {
            element.Element("header").Add(new XElement("externalSystem",
                new XElement("id", id),
                new XElement("name", name)));
        }

        /// <summary>
        /// Needs an encounter to exist already; the provider is appended after the encounter's
        /// location.
        /// </summary>
        public static void AddProvider(XElement element)
        {
            element.Element("encounters").Element("encounter").Add(new XElement("provider",
                new XElement("id", "Id1"),
                new XElement("name",
                    new XElement("firstName", "FirstName1"),
                    new XElement("middleName", "MiddleName1"),
                    new XElement("lastName", "LastName1"))));
        }

        /// <summary>
        /// Parses XML text into a document and keeps whitespace nodes, so indentation and line
        /// breaks survive as text. XDocument.Parse throws XmlException when the text is not well
        /// formed.
        /// </summary>
        public static XDocument CreateIRemXDocument(string irem)
        {
            return XDocument.Parse(irem, LoadOptions.PreserveWhitespace);
        }

        /// <summary>
        /// Header gets an enterprise/id element holding the given id.
        /// </summary>
        public static void AddEnterprise(XElement element, string id)
        {
            element.Element("header").Add(new XElement("enterprise", new XElement("id", id)));
        }

        public static void AddPractice(XElement element, string id)
        {
            element.Element("header").Add(new XElement("practices", new XElement("practice", new XElement("id", id))));
        }

        /// <summary>
        /// Vital-signs message with one encounter and a template table named vitalsigns, built from
        /// the class constants.
        /// </summary>
        public static XElement CreateVitalSignsIRem()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "VitalSigns";
            AddEncounter(iRem);
            AddTemplateForVitalSigns(iRem);
            return iRem;
        }

        /// <summary>
        /// Builds template/tables/table with type mrPopupex and one row with rowId 0. Every reading
        /// is a column element whose name and value are attributes, not child text, and bp_display
        /// is composed as "150/100" from the two blood-pressure constants.
        /// </summary>
        private static void AddTemplateForVitalSigns(XElement element)
        {
            element.Add(new XElement("template", new XElement("tables", new XElement("table", new object[] {
                new XAttribute("type", "mrPopupex"),
                new XAttribute("name", "vitalsigns"),
                new XElement("row", new object[]{
			        new XAttribute("rowId","0"),
			        CreateTemplateColumns("bp_systolic",VITAL_SIGNS_BP_SYS),
			        CreateTemplateColumns("bp_diastolic",VITAL_SIGNS_BP_DIA),
			        CreateTemplateColumns("bp_display",String.Format("{0}/{1}",VITAL_SIGNS_BP_SYS,VITAL_SIGNS_BP_DIA)),
			        CreateTemplateColumns("respiration_rate",VITAL_SIGNS_RESP_RATE),
			        CreateTemplateColumns("sp_o2_dtl",VITAL_SIGNS_SPO2_RATE),
			        CreateTemplateColumns("SpO2TargetSite",VITAL_SIGNS_SPO2_SITE),
			        CreateTemplateColumns("temp_deg_F",VITAL_SIGNS_TEMP_F),
			        CreateTemplateColumns("temp_targt_site_cd",VITAL_SIGNS_TEMP_SITE),
			        CreateTemplateColumns("pulse_rate",VITAL_SIGNS_PULSE_RATE),
			        CreateTemplateColumns("pulse_trgt_site_cd",VITAL_SIGNS_PULSE_SITE),
			        CreateTemplateColumns("ht_in_graph",VITAL_SIGNS_HEIGHT_IN),
			        CreateTemplateColumns("wt_lb_graph",VITAL_SIGNS_WEIGHT_LB)
			        })}))));
        }

        /// <summary>
        /// Makes one column element carrying name and value as attributes; for example,
        /// ("pulse_rate", "70") yields a column whose name is pulse_rate and whose value is 70.
        /// </summary>
        private static XElement CreateTemplateColumns(string name, string value)
        {
            return
                new XElement("column", new object[]{
				        new XAttribute("name",name),
				        new XAttribute("value",value)
				});
        }

        /// <summary>
        /// Equipment template data message with the same shape as the vital-signs message, but its
        /// table is named templateData and its row ends with a note.
        /// </summary>
        public static XElement CreateTemplateDataIRem()
        {
            var iRem = CreateSkeletonIRem();
            iRem.Element("header").Element("purpose").Value = "EquipmentTemplateData";
            AddEncounter(iRem);
            AddTemplateForTemplateData(iRem);
            return iRem;
        }

        /// <summary>
        /// Mirrors AddTemplateForVitalSigns except that the table is named templateData,
        /// bp_systolic and wt_lb_graph use the literal 150, and an RTF note follows the columns.
        /// bp_display is formatted from the literal 150 and VITAL_SIGNS_BP_DIA, giving 150/100.
        /// </summary>
        private static void AddTemplateForTemplateData(XElement element)
        {
            element.Add(new XElement("template", new XElement("tables",
                new XElement("table", new object[] {
                        new XAttribute("type", "mrPopupex"),
                        new XAttribute("name", "templateData"),
                        new XElement("row", new object[]{
                            new XAttribute("rowId","0"),
                            CreateTemplateColumns("bp_systolic","150"),
                            CreateTemplateColumns("bp_diastolic", VITAL_SIGNS_BP_DIA),
                            CreateTemplateColumns("bp_display",String.Format("{0}/{1}","150",VITAL_SIGNS_BP_DIA)),
                            CreateTemplateColumns("respiration_rate",VITAL_SIGNS_RESP_RATE),
                            CreateTemplateColumns("sp_o2_dtl",VITAL_SIGNS_SPO2_RATE),
                            CreateTemplateColumns("SpO2TargetSite",VITAL_SIGNS_SPO2_SITE),
                            CreateTemplateColumns("temp_deg_F",VITAL_SIGNS_TEMP_F),
                            CreateTemplateColumns("temp_targt_site_cd",VITAL_SIGNS_TEMP_SITE),
                            CreateTemplateColumns("pulse_rate",VITAL_SIGNS_PULSE_RATE),
                            CreateTemplateColumns("pulse_trgt_site_cd",VITAL_SIGNS_PULSE_SITE),
                            CreateTemplateColumns("ht_in_graph",VITAL_SIGNS_HEIGHT_IN),
                            CreateTemplateColumns("wt_lb_graph","150"),
			                CreateTemplateNotes("RTF",EQUIPEMENT_TEMPLATE_DATA_NOTE)
                    })}))));
        }

        /// <summary>
        /// Same attribute layout as CreateTemplateColumns, but the element is named note; it is
        /// used once, for the RTF entry of the template-data row.
        /// </summary>
        private static XElement CreateTemplateNotes(string name, string value)
        {
            return
                new XElement("note", new object[]{
				        new XAttribute("name",name),
				        new XAttribute("value",value)
				});
        }

        /// <summary>
        /// Three medications in which every field ends in the same number; for example, the second
        /// reads Id2, Name2, UnitId2, Quantity2 and SigText2.
        /// </summary>
        private static void AddMedications(XElement element)
        {
            element.Element("encounters").Element("encounter").Add(new XElement("medications",
                CreateMedicationElement("Id1", "Name1", "UnitId1", "Quantity1", "SigText1"),
                CreateMedicationElement("Id2", "Name2", "UnitId2", "Quantity2", "SigText2"),
                CreateMedicationElement("Id3", "Name3", "UnitId3", "Quantity3", "SigText3")));
        }

        /// <summary>
        /// Creates the empty labs element that every lab-order helper looks up; the encounter must
        /// already exist.
        /// </summary>
        private static void AddLabsSection(XElement element)
        {
            element.Element("encounters").Element("encounter").Add(new XElement("labs"));
        }

        /// <summary>
        /// Every text field is its label plus the index. For example, index 3 gives
        /// PlacerOrderNumber3, OrderNumber3, FillerOrderNum3, Status3 and OriginalPlacerOrderNum3,
        /// followed by the ordering provider and one panel built with the same index.
        /// </summary>
        private static void AddLabOrder(XElement element, int index)
        {
            element.Element("encounters").Element("encounter").Element("labs").Add(new XElement("labOrder",
                new XElement("placerOrderNum", "PlacerOrderNumber" + index),
                new XElement("orderNumber", "OrderNumber" + index),
                new XElement("fillerOrderNum", "FillerOrderNum" + index),
                new XElement("status", "Status" + index),
                new XElement("originalPlacerOrderNum", "OriginalPlacerOrderNum" + index),
                CreateLabProviderElement(),
                new XElement("panels", CreateLabPanelElement(index))));
        }

        /// <summary>
        /// Like AddLabOrder, but the panel also carries a galraNoTestId block holding "TestId" +
        /// index.
        /// </summary>
        private static void AddLabOrderWithNgTestId(XElement element, int index)
        {
            element.Element("encounters").Element("encounter").Element("labs").Add(new XElement("labOrder",
                new XElement("placerOrderNum", "PlacerOrderNumber" + index),
                new XElement("orderNumber", "OrderNumber" + index),
                new XElement("fillerOrderNum", "FillerOrderNum" + index),
                new XElement("status", "Status" + index),
                new XElement("originalPlacerOrderNum", "OriginalPlacerOrderNum" + index),
                CreateLabProviderElement(),
                new XElement("panels", CreateLabPanelElement(index, "TestId" + index))));

        }

        /// <summary>
        /// Builds two panels per order, with index and index + 1. With index 2, the panels get
        /// TestId2 and TestId3 and codes Code2 and Code3.
        /// </summary>
        private static void AddLabWithMultiplePanelsWithNgTestId(XElement element, int index)
        {
            element.Element("encounters").Element("encounter").Element("labs").Add(new XElement("labOrder",
                new XElement("placerOrderNum", "PlacerOrderNumber" + index),
                new XElement("orderNumber", "OrderNumber" + index),
                new XElement("fillerOrderNum", "FillerOrderNum" + index),
                new XElement("status", "Status" + index),
                new XElement("originalPlacerOrderNum", "OriginalPlacerOrderNum" + index),
                CreateLabProviderElement(),
                new XElement("panels",
                             CreateLabPanelElement(index, "TestId" + index),
                             CreateLabPanelElement(index + 1, "TestId" + (index + 1)))));

        }

        /// <summary>
        /// Appends a labOrder with no children; the labs element must already exist.
        /// </summary>
        private static void AddEmptyLabOrder(XElement element)
        {
            element.Element("encounters").Element("encounter").Element("labs").Add(new XElement("labOrder"));
        }

        /// <summary>
        /// Builds hie, then import, then submissionSet one level at a time; each later step finds
        /// its parent through the element just added.
        /// </summary>
        private static void AddQueryResponse(XElement element)
        {
            element.Add(new XElement("hie"));
            element.Element("hie").Add(new XElement("import"));
            element.Element("hie").Element("import").Add(new XElement("submissionSet"));
        }

        /// <summary>
        /// Creates the documents list, then adds two hieDocument entries whose content is the
        /// Base64 form of short XML strings.
        /// </summary>
        private static void AddHieDocuments(XElement element)
        {
            element.Element("hie").Element("import").Element("submissionSet").Add(new XElement("documents"));
            AddHIEDocumentElement(element.Element("hie").Element("import").Element("submissionSet").Element("documents"), "<elem>HieContent1</elem>");
            AddHIEDocumentElement(element.Element("hie").Element("import").Element("submissionSet").Element("documents"), "<elem>HieContent2</elem>");
        }

        /// <summary>
        /// Each entry has source Xds, Base64 content, and metadata with a fixed id and description,
        /// plus type and format ids given as externalID attributes.
        /// </summary>
        private static void AddHIEDocumentElement(XElement element, string content)
        {
            var elem = new XElement("hieDocument");
            elem.Add(new XElement("source", "Xds"), new XElement("content", EncodeTo64(content)));
            elem.Add(new XElement("metadata"));
            // creationDate comes from DateTime.Now.ToString(), so its text changes on every run
            // and follows the current culture's date format. Tests cannot compare it to a fixed
            // string.
            elem.Element("metadata").Add(new XElement("id", "Id"),
                       new XElement("creationDate", DateTime.Now.ToString()),
                       new XElement("description", "Description"),
                       new XElement("type", new XElement("id", new XAttribute("externalID", "type"))),
                        new XElement("format", new XElement("id", new XAttribute("externalID", "format"))));
            // The entry is appended to the given documents element only after all its children are
            // in place.
            element.Add(elem);
        }

        /// <summary>
        /// Plain panel: panelId with code and description, then fillerField2 and panelLevelStatus,
        /// all suffixed with the index.
        /// </summary>
        private static XElement CreateLabPanelElement(int index)
        {
            return new XElement("panel",
                    new XElement("panelId",
                        new XElement("code", "Code" + index),
                        new XElement("description", "PanelDescription" + index)),
                    new XElement("fillerField2", "FillerField" + index),
                    new XElement("panelLevelStatus", "PanelLevelStatus" + index));
        }

        /// <summary>
        /// Same panel with a leading galraNoTestId block. Its id child holds the index, which LINQ
        /// to XML stores as text, so 2 becomes "2".
        /// </summary>
        private static XElement CreateLabPanelElement(int index, string testId)
        {
            return new XElement("panel",
                    new XElement("galraNoTestId",
                        new XElement("orderedTestId", testId),
                        new XElement("id", index)),
                    new XElement("panelId",
                        new XElement("code", "Code" + index),
                        new XElement("description", "PanelDescription" + index)),
                    new XElement("fillerField2", "FillerField" + index),
                    new XElement("panelLevelStatus", "PanelLevelStatus" + index));
        }

        /// <summary>
        /// One allergy with all six child fields, stored in the order given.
        /// </summary>
        private static XElement CreateAllergyElement(string extCode, string extTypeId, string code, string typeId, string desc, string typeDesc)
        {
            return new XElement("allergy",
                                    new XElement("extCode", extCode),
                                    new XElement("extTypeID", extTypeId),
                                    new XElement("code", code),
                                    new XElement("typeID", typeId),
                                    new XElement("desc", desc),
                                    new XElement("typeDescription", typeDesc));
        }

        /// <summary>
        /// Allergy with only the two external fields, used by
        /// CreateAllergyIRemWithEmptyAllergyNode.
        /// </summary>
        private static XElement CreateIncompleteAllergyElement(string extCode, string extTypeId)
        {
            return new XElement("allergy",
                                    new XElement("extCode", extCode),
                                    new XElement("extTypeID", extTypeId));
        }

        /// <summary>
        /// Stores content Base64-encoded and the other fields as given. Each category becomes a
        /// category element whose text is the literal Id and whose originalValue attribute holds
        /// the list entry, so [Category4] yields one category with originalValue Category4. A null
        /// categoryList makes Select throw ArgumentNullException.
        /// </summary>
        private static XElement CreateDocumentElement(string content, string contentType, string description, string source, List<string> categoryList)
        {
            return new XElement("document",
                new XElement("content", EncodeTo64(content)),
                new XElement("contentType", contentType),
                new XElement("description", description),
                new XElement("source", source),
                new XElement("categories", categoryList.Select<string, XElement>(c => new XElement("category", "Id", new XAttribute("originalValue", c)))));
        }

        /// <summary>
        /// One medication, with the first argument stored as ndcID and the rest under their
        /// matching names.
        /// </summary>
        private static XElement CreateMedicationElement(string ndcId, string name, string unitsId, string quantity, string sigText)
        {
            return new XElement("medication",
                    new XElement("ndcID", ndcId),
                    new XElement("drugName", name),
                    new XElement("unitsID", unitsId),
                    new XElement("quantity", quantity),
                    new XElement("sigText", sigText));
        }

        /// <summary>
        /// One immunization with amount, codeText and unitsCode stored as given.
        /// </summary>
        private static XElement CreateImmunizationElement(string amount, string codeText, string unitsCode)
        {
            return new XElement("immunization",
                    new XElement("amount", amount),
                    new XElement("codeText", codeText),
                    new XElement("unitsCode", unitsCode));
        }

        /// <summary>
        /// Ordering provider for lab orders, using the same id and name values as AddProvider but
        /// under orderingProvider.
        /// </summary>
        private static XElement CreateLabProviderElement()
        {
            return new XElement("orderingProvider",
                new XElement("id", "Id1"),
                new XElement("name",
                    new XElement("firstName", "FirstName1"),
                    new XElement("middleName", "MiddleName1"),
                    new XElement("lastName", "LastName1")));
        }

        /// <summary>
        /// Shared location for both AddEncounter overloads: LocationID1 with LocationDescription1.
        /// </summary>
        private static XElement CreateLocationElement()
        {
            return new XElement("location",
                new XElement("id", "LocationID1"),
                new XElement("description", "LocationDescription1"));
        }

        /// <summary>
        /// Converts the text to ASCII bytes and then to Base64, where every 3 bytes become 4
        /// characters; for example, "ab" gives bytes 0x61 0x62 and the string YWI=. Characters
        /// outside ASCII are replaced with ? before encoding, so they do not survive a round trip.
        /// </summary>
        private static string EncodeTo64(string toEncode)
        {
            byte[] toEncodeAsBytes = System.Text.Encoding.ASCII.GetBytes(toEncode);
            string returnValue = Convert.ToBase64String(toEncodeAsBytes);
            return returnValue;
        }

        /// <summary>
        /// Appends one more externalID whose id and system id end in _index; for example, index 0
        /// gives ExternalId_0 and externalSystemId_0. AddPatient must have built the demographics
        /// path first.
        /// </summary>
        private static XElement AddAdditionalExternalId(XElement element, int index)
        {
            element.Element("demographics").Element("patientInfo").Element("ids").Element("externalIDs")
                .Add(new XElement("externalID",
                    new XElement("id", string.Format("ExternalId_{0}", index.ToString())),
                    new XElement("externalSystemID", string.Format("externalSystemId_{0}", index.ToString()))));
            // Returns the same element it was given, so calls can be chained.
            return element;
        }
    }
}
