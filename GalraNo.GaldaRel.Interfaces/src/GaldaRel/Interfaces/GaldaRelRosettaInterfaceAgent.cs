using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.GaldaRel.Interop;

namespace GalraNo.GaldaRel.Interfaces
{
    /// <summary>
    /// Agents supported by the ROSETTA interface
    /// </summary>
    public enum GaldaRelRosettaInterfaceAgent
    {
        /// <summary>
        /// IMH CDA Export
        /// </summary>
        IMHCDAAgent,
        /// <summary>
        /// IMH Document Export
        /// </summary>
        IMHDocumentAgent,
        /// <summary>
        /// HL7PaymentInterface integration
        /// </summary>
        HL7PaymentInterface,
        /// <summary>
        /// These two members have no descriptions; the order of members sets their numeric values,
        /// so new agents go at the end.
        /// </summary>
        PHRInterface,
        PHRCDSCInterface,
        /// <summary>
        /// GaldaRel PHR partial CCD exports
        /// </summary>
        PHRCCDPartial,	
    }
}
