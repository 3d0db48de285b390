/*
 * Bundles two arrays into one response: lab results as PhrLab entries and failed lab results as
 * PhrFailedLabResults entries.
 */
#region Using Directives
using System.Runtime.Serialization;
#endregion
namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrLabResults : IExtensibleDataObject
    {
        #region Properties
 
        #region IExtensibleDataObject

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        /// <summary>
        /// Null until assigned, so readers must handle a missing array.
        /// </summary>
        [DataMember]
        public PhrLab[] LabResults
        {
            get;
            set;
        }

        /// <summary>
        /// This array can also be null.
        /// </summary>
        [DataMember]
        public PhrFailedLabResults[] FailedLabResults
        {
            get;
            set;
        }

        #endregion
    }
}
