/*
 * Provides a concrete CDTBase whose Start and Stop do nothing, so tests can load a chart directly.
 * LoadChart loads the patient chart from an EZiREM message, then runs an EncounterProcessor over
 * the same message using its Purpose.
 */
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.Service;

namespace GalraNo.Interfaces.UnitTest
{
    class SubClassCDTImport : CDTBase
    {
        public SubClassCDTImport(AgentInfo agentInfo) : base(agentInfo)
        {
            this.agentInfo = agentInfo;
        }

        public override void Start()
        {
        }

        public override void Stop()
        {
        }

        internal void LoadChart(EZiREM iREM)
        {
            LoadPatientChart(iREM);

            // Load Document Tests
            EncounterProcessor encounterProcessor = new EncounterProcessor(agentInfo);
            encounterProcessor.Process(iREM, iREM.Purpose); 
        }
    }
}
