/*
 * Checks that IRemReader turns iREM XML into typed lab orders, lab panels, vital signs and
 * equipment template data. Each test builds an iREM document with IRemXDocumentHelper and converts
 * it to text. It validates that text against the iREM.xsd schema, then parses the same text with a
 * new IRemReader and compares the resulting fields. Because validation runs first, a fixture that
 * no longer matches the schema stops at validation rather than showing up as puzzling reader
 * assertions. The tests share no state apart from the private schema helper.
 */
using System;
using System.Linq;
using System.Reflection;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.IREM;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.IREM
{
    public partial class TestIRemReader
    {
        /// <summary>
        /// The fixture holds three lab orders with one panel each, and every value is suffixed with
        /// its position counted from one. Index is zero-based, so the order read at position 0
        /// reports Index 0 and carries values such as "FillerOrderNum1". This confirms that the
        /// reader keeps document order.
        /// </summary>
        [Test]
        public void Test_Lab_Extraction()
        {
            var irem = IRemXDocumentHelper.CreateIRemWithMultipleLabs();

            Test_IREM_Obeys_Schema(irem.ToString());

            // The reader is built from the same serialized string that was just validated, so the
            // parse and the schema check see identical input.
            var iremReader = new IRemReader(irem.ToString());

            Assert.AreEqual(3, iremReader.LabOrders.Count);

            var labOrder = iremReader.LabOrders[0];
            Assert.AreEqual("FillerOrderNum1", labOrder.FillerOrderNumber);
            Assert.AreEqual(0, labOrder.Index);
            Assert.AreEqual("OrderNumber1", labOrder.OrderNumber);
            Assert.AreEqual("OriginalPlacerOrderNum1", labOrder.OriginalPlacerOrderNumber);
            Assert.AreEqual("PlacerOrderNumber1", labOrder.PlacerOrderNumber);
            Assert.AreEqual("Status1", labOrder.Status);
            // The asserted panel Producer equals the "FillerFieldN" value of its order, which pins
            // down which source field supplies it.
            Assert.AreEqual(1, labOrder.LabPanels.Count);
            Assert.AreEqual("Code1", labOrder.LabPanels[0].Code);
            Assert.AreEqual("PanelDescription1", labOrder.LabPanels[0].Description);
            Assert.AreEqual("PanelLevelStatus1", labOrder.LabPanels[0].PanelLevelStatus);
            Assert.AreEqual("FillerField1", labOrder.LabPanels[0].Producer);

            labOrder = iremReader.LabOrders[1];
            Assert.AreEqual("FillerOrderNum2", labOrder.FillerOrderNumber);
            Assert.AreEqual(1, labOrder.Index);
            Assert.AreEqual("OrderNumber2", labOrder.OrderNumber);
            Assert.AreEqual("OriginalPlacerOrderNum2", labOrder.OriginalPlacerOrderNumber);
            Assert.AreEqual("PlacerOrderNumber2", labOrder.PlacerOrderNumber);
            Assert.AreEqual("Status2", labOrder.Status);
            Assert.AreEqual(1, labOrder.LabPanels.Count);
            Assert.AreEqual("Code2", labOrder.LabPanels[0].Code);
            Assert.AreEqual("PanelDescription2", labOrder.LabPanels[0].Description);
            Assert.AreEqual("PanelLevelStatus2", labOrder.LabPanels[0].PanelLevelStatus);
            Assert.AreEqual("FillerField2", labOrder.LabPanels[0].Producer);

            labOrder = iremReader.LabOrders[2];
            Assert.AreEqual("FillerOrderNum3", labOrder.FillerOrderNumber);
            Assert.AreEqual(2, labOrder.Index);
            Assert.AreEqual("OrderNumber3", labOrder.OrderNumber);
            Assert.AreEqual("OriginalPlacerOrderNum3", labOrder.OriginalPlacerOrderNumber);
            Assert.AreEqual("PlacerOrderNumber3", labOrder.PlacerOrderNumber);
            Assert.AreEqual("Status3", labOrder.Status);
            Assert.AreEqual(1, labOrder.LabPanels.Count);
            Assert.AreEqual("Code3", labOrder.LabPanels[0].Code);
            Assert.AreEqual("PanelDescription3", labOrder.LabPanels[0].Description);
            Assert.AreEqual("PanelLevelStatus3", labOrder.LabPanels[0].PanelLevelStatus);
            Assert.AreEqual("FillerField3", labOrder.LabPanels[0].Producer);
        }

        /// <summary>
        /// Checks that a panel holds references back to its place in the document. The first panel
        /// of the first order has both LabOrderIndex and PanelIndex equal to 0, and its
        /// LabOrderNumber repeats the parent order's "OrderNumber1".
        /// </summary>
        [Test]
        public void Test_LabTest_Extraction()
        {
            var irem = IRemXDocumentHelper.CreateLabOrderIRemWithLabTestId();

            Test_IREM_Obeys_Schema(irem.ToString());

            var iremReader = new IRemReader(irem.ToString());

            // These greater-than-zero checks come before the indexing below, so an empty result
            // fails here with an assertion message instead of an index exception.
            Assert.IsTrue(iremReader.LabOrders.Count > 0);            

            var labOrder = iremReader.LabOrders[0];

            Assert.IsTrue(labOrder.LabPanels.Count > 0);

            var panel = labOrder.LabPanels[0];

            Assert.AreEqual(0, panel.LabOrderIndex);
            Assert.AreEqual(0, panel.PanelIndex);
            Assert.AreEqual("OrderNumber1", panel.LabOrderNumber);
            // The empty check and the two id values are asserted separately. This test pins
            // NgOrderedTestId to "TestId1" and UserFriendlyTestId to "1" without depending on how
            // one might be derived from the other.
            Assert.IsFalse(panel.IsGalraNoTestIdEmpty());
            Assert.AreEqual("TestId1", panel.NgOrderedTestId);
            Assert.AreEqual("1", panel.UserFriendlyTestId);
        }

        [Test]
        public void Test_VitalSigns_Extraction()
        {
            var irem = IRemXDocumentHelper.CreateVitalSignsIRem();

            Test_IREM_Obeys_Schema(irem.ToString());

            var iremReader = new IRemReader(irem.ToString());

            // Exactly one vital signs set is expected. Its data points are looked up by string key
            // and compared as strings, so "98.4" and "167.6" must come through as text exactly as
            // written in the fixture.
            Assert.AreEqual(1, iremReader.VitalSigns.Count);
            Assert.AreEqual("150", iremReader.VitalSigns[0].VitalSignsDataPoints["bp_systolic"]);
            Assert.AreEqual("100", iremReader.VitalSigns[0].VitalSignsDataPoints["bp_diastolic"]);
            // The combined display value "150/100" is checked under its own key, next to the
            // separate systolic value 150 and diastolic value 100.
            Assert.AreEqual("150/100", iremReader.VitalSigns[0].VitalSignsDataPoints["bp_display"]);
            Assert.AreEqual("12", iremReader.VitalSigns[0].VitalSignsDataPoints["respiration_rate"]);
            Assert.AreEqual("99", iremReader.VitalSigns[0].VitalSignsDataPoints["sp_o2_dtl"]);
            Assert.AreEqual("FINGER", iremReader.VitalSigns[0].VitalSignsDataPoints["SpO2TargetSite"]);
            Assert.AreEqual("98.4", iremReader.VitalSigns[0].VitalSignsDataPoints["temp_deg_F"]);
            Assert.AreEqual("ORAL", iremReader.VitalSigns[0].VitalSignsDataPoints["temp_targt_site_cd"]);
            Assert.AreEqual("70", iremReader.VitalSigns[0].VitalSignsDataPoints["pulse_rate"]);
            Assert.AreEqual("RIGHT", iremReader.VitalSigns[0].VitalSignsDataPoints["pulse_trgt_site_cd"]);
            Assert.AreEqual("167.6", iremReader.VitalSigns[0].VitalSignsDataPoints["ht_in_graph"]);
            Assert.AreEqual("150", iremReader.VitalSigns[0].VitalSignsDataPoints["wt_lb_graph"]);
        }

        [Test]
        public void Test_TemplateData_Extraction()
        {
            var irem = IRemXDocumentHelper.CreateTemplateDataIRem();

            Test_IREM_Obeys_Schema(irem.ToString());

            var iremReader = new IRemReader(irem.ToString());
            // Template data is grouped by name, and this test reads the group stored under
            // "templateData". The fixture must therefore produce exactly that key.
            var templateData = iremReader.EquipmentTemplateDataDictionary["templateData"];
            Assert.AreEqual(1, templateData.Count);
            Assert.AreEqual("150", templateData[0].EquipmentTemplateDataPoints["bp_systolic"]);
            Assert.AreEqual("100", templateData[0].EquipmentTemplateDataPoints["bp_diastolic"]);
            Assert.AreEqual("150/100", templateData[0].EquipmentTemplateDataPoints["bp_display"]);
            Assert.AreEqual("12", templateData[0].EquipmentTemplateDataPoints["respiration_rate"]);
            Assert.AreEqual("99", templateData[0].EquipmentTemplateDataPoints["sp_o2_dtl"]);
            Assert.AreEqual("FINGER", templateData[0].EquipmentTemplateDataPoints["SpO2TargetSite"]);
            Assert.AreEqual("98.4", templateData[0].EquipmentTemplateDataPoints["temp_deg_F"]);
            Assert.AreEqual("ORAL", templateData[0].EquipmentTemplateDataPoints["temp_targt_site_cd"]);
            Assert.AreEqual("70", templateData[0].EquipmentTemplateDataPoints["pulse_rate"]);
            Assert.AreEqual("RIGHT", templateData[0].EquipmentTemplateDataPoints["pulse_trgt_site_cd"]);
            Assert.AreEqual("167.6", templateData[0].EquipmentTemplateDataPoints["ht_in_graph"]);
            Assert.AreEqual("150", templateData[0].EquipmentTemplateDataPoints["wt_lb_graph"]);
            // Apart from the vital-sign keys, which repeat those of the vital signs test, the
            // template data also carries a free-text note under the "RTF" key.
            Assert.AreEqual("TEST NOTE", templateData[0].EquipmentTemplateDataPoints["RTF"]);

        }

        /// <summary>
        /// Contains no assertion of its own. The calling test depends on Validate reporting a
        /// mismatch between the XML and the schema, and it runs before any reader check.
        /// </summary>
        private void Test_IREM_Obeys_Schema(string iremXml)
        {
            var iremXDoc = new EZDom();
            iremXDoc.LoadXml(iremXml);
            // The schema is found through the assembly that defines EZiREM, so iREM.xsd is read
            // from that assembly and not from the test assembly.
            var schema = XmlHelpers.GetSchema(Assembly.GetAssembly(typeof(EZiREM)), "iREM.xsd");
            iremXDoc.Validate(schema);
        }

    }
}
