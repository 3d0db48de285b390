/*
 * Builds QRDA agent parameters from a measures list that is loaded once, at construction, from an
 * XML resource embedded in GalraNo.Interfaces.DTL.dll. For agents whose
 * Store_Multiple_Measures_In_Single_File option is false, it returns one parameter string per
 * measure, each with the reporting period and that measure's id. For agents that store all
 * measures in one file, it returns null. It can also build the parameters for a single measure
 * found by its MatId.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using GalraNo.Core.Extensions;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA.Qrda;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing
{
    public class QualityReportingAgentParameterBuilder : IAgentParameterBuilder
    {
        public IAgentInfoFactory AgentFactory { get; private set; }
        private readonly Measures measures;

        public QualityReportingAgentParameterBuilder(IAgentInfoFactory agentInfoFactory)
        {
            if (agentInfoFactory == null)
                throw new ArgumentNullException("AgentInfoFactory");

            AgentFactory = agentInfoFactory;
            // Because loading happens here, a missing assembly or resource fails construction
            // rather than the first build, and a null deserialization result also throws.
            measures = GetMeasures();
            if(measures == null)
                throw new InvalidOperationException("Unable to load measures data.");
        }

        public List<string> BuildAgentParameters(string agentName, string fromDate, string toDate)
        {
            if(StoreMultipleMeasuresInSingleFile(agentName))
                return null;

            return CreateAgentParametersFromMeasures(fromDate, toDate);
        }

        private Measures GetMeasures()
        {
            var assembly = Assembly.LoadFrom("GalraNo.Interfaces.DTL.dll");
            using (var resource = assembly.GetManifestResourceStream("GalraNo.Interfaces.DTL.CDA.Qrda.MeasuersWithDataElements.xml"))
            {
                return GalraNo.Hie.Core.GalraNoXmlSerializer.Deserialize<Measures>(resource);
            }
        }

        private bool StoreMultipleMeasuresInSingleFile(string agentName)
        {
            using (var agentInfo = AgentFactory.CreateAgentInfo(agentName, BatchProcessingConstants.QRDAAgentType))
            {
                // Agent info is created on each call and disposed once the option has been read.
                return agentInfo.Options["Store_Multiple_Measures_In_Single_File"].GetBoolean();
            }
        }

        private List<string> CreateAgentParametersFromMeasures(string fromDate, string toDate)
        {
            // For example, three measures with ids A, B and C give three strings, each holding the
            // same dates and one MeasureId.
            return measures.Measure.Select(m => ParameterBuilder.CreateQRDAParameters(fromDate, toDate, m.Id)).ToList();
        }

        public string CreateAgentParamteresBasedOnCmsNumber(string fromDate, string toDate, string cmsNumber)
        {
            // The lookup matches on MatId, but the returned parameters carry the measure's Id, and
            // the first match wins if MatIds repeat.
            var measure = measures.Measure.FirstOrDefault(m1 => m1.MatId == cmsNumber);
            if (measure == null)
            {
                throw new Exception("Can not locate measure '{0}'!".FormatString(cmsNumber));
            }
            return ParameterBuilder.CreateQRDAParameters(fromDate, toDate, measure.Id);
        }
    }
}
