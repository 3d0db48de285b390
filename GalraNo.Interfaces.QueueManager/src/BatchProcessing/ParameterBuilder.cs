/*
 * Builds the XML parameter strings stored with export batches. CCDA parameters carry a
 * Longitudinal profile, the provider on whose behalf the summary is generated and a referral
 * reason. QRDA parameters carry the same profile plus the reporting period and an optional measure
 * id.
 */
using System;
using System.Xml.Linq;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing
{
    public class ParameterBuilder
    {
        public static string CreateCCDAParameters(IClinicalSummaryInputResult input)
        {
            // Delegates to the string overload so that both entry points produce identical XML.
            return CreateCCDAParameters(input.OnBehalfOfProviderId, input.Reason);
        }

        /// <summary>The same parameters from the provider id and reason themselves (the batch export form's way).</summary>
        public static string CreateCCDAParameters(string onBehalfOfProviderId, string reason)
        {
            XElement parameters = new XElement("parameters",
                new XElement("profile", "Longitudinal"),
                new XElement("medicalSummary",
                    new XElement("generatedOnBehalfOfproviderId", onBehalfOfProviderId),
                    new XElement("referral",
                        new XElement("reason", reason))));

            return parameters.ToString();
        }

        public static string CreateQRDAParameters(string fromDate, string toDate, string measureId = "")
        {
            var qrdaElement = new XElement("QRDA",
                        new XElement("ReportingPeriodFrom", fromDate),
                        new XElement("ReportingPeriodTo", toDate));
            // A null or empty measure id leaves out the MeasureId element, which gives the shared
            // parameters for a whole batch. QualityReportingAgentParameterBuilder instead passes
            // one id per measure.
            if (!String.IsNullOrEmpty(measureId))
            {
                qrdaElement.Add(new XElement("MeasureId", measureId));
            }            

            XElement parameters = new XElement("parameters",
                        new XElement("profile", "Longitudinal"),
                        qrdaElement);

            return parameters.ToString();
        }
    }
}
