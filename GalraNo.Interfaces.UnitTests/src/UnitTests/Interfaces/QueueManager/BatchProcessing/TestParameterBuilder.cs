/*
 * Checks the two XML builders in ParameterBuilder. The CCDA test compares the whole returned
 * string with a hand-written template. The QRDA test parses the returned XML and reads back the
 * reporting period and the optional measure id under a QRDA element. Each builder is run with
 * several inputs, so output that never changes would not pass.
 */
using System;
using System.Xml.Linq;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing
{
    [TestFixture]
    public class TestParameterBuilder
    {
        [Test]
        public void Test_Create_CCDA_Parameters()
        {
            var input = new ClinicalSummaryInputResult
            {
                OnBehalfOfProviderId = "1983", 
                Reason = "Because it is."
            };

            var parameter = ParameterBuilder.CreateCCDAParameters(input);

            // The comparison is of plain strings, so the builder's element names, two-space indent
            // and line breaks must match the template exactly. The verbatim literal takes its line
            // breaks from this source file.
            Assert.AreEqual(parameter, GetCorrectParameterInput("1983", "Because it is."));

            input = new ClinicalSummaryInputResult
            {
                OnBehalfOfProviderId = "1837",
                Reason = "I guess."
            };

            parameter = ParameterBuilder.CreateCCDAParameters(input);
            Assert.AreEqual(parameter, GetCorrectParameterInput("1837", "I guess."));
        }

        private static string GetCorrectParameterInput(string generatedOnBehalfOfProviderId,
            string reason)
        {
            // The casing of generatedOnBehalfOfproviderId is part of the expected text, so
            // changing it on either side breaks the test.
            return
                string.Format(
@"<parameters>
  <profile>Longitudinal</profile>
  <medicalSummary>
    <generatedOnBehalfOfproviderId>{0}</generatedOnBehalfOfproviderId>
    <referral>
      <reason>{1}</reason>
    </referral>
  </medicalSummary>
</parameters>", generatedOnBehalfOfProviderId, reason);
        }

        [Test]
        public void Test_Create_QRDA_Parameters()
        {
            // The dates go in already formatted as strings and are checked as strings, so the
            // builder is only expected to copy the text unchanged.
            var fromDate = DateTime.Now.ToString(); 
            var toDate = DateTime.Now.AddDays(2).ToString();
            var measureId = string.Empty;

            var parameter = ParameterBuilder.CreateQRDAParameters(fromDate, toDate, measureId);

            TestParameterXML(fromDate, toDate, measureId, parameter);    
            
            fromDate = DateTime.Now.AddDays(5).ToString();
            toDate = DateTime.Now.AddDays(200).ToString();

            // measureId is still empty here, so the check again expects no MeasureId element.
            parameter = ParameterBuilder.CreateQRDAParameters(fromDate, toDate, "");

            TestParameterXML(fromDate, toDate, measureId, parameter);

            measureId = System.Guid.NewGuid().ToString();

            parameter = ParameterBuilder.CreateQRDAParameters(fromDate, toDate, measureId);

            TestParameterXML(fromDate, toDate, measureId, parameter);
        }

        private void TestParameterXML(string fromDate, string toDate, string measureId, string parameter)
        {
            var doc = XElement.Parse(parameter);

            // Element returns null when a name is missing, so a missing QRDA element makes these
            // lines throw and the test errors out instead of failing an assert.
            var from = doc.Element("QRDA").Element("ReportingPeriodFrom");
            var to = doc.Element("QRDA").Element("ReportingPeriodTo");
            var measure = doc.Element("QRDA").Element("MeasureId");

            Assert.AreEqual(fromDate, from.Value);
            Assert.AreEqual(toDate, to.Value);
            if (string.IsNullOrEmpty(measureId))
            {
                // An empty or null measure id must leave out the MeasureId element entirely rather
                // than write an empty one.
                Assert.AreEqual(measure, null);
            }
            else
            {
                Assert.AreEqual(measure.Value, measureId);
            }
        }
    }
}
