using System.Linq;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.LabResults
{
    /// <summary>
    /// when serialized, must be comparable to the information in the QUERY_A19 XML response from the Application Manager PatientQuery service.
    /// </summary>
    public class LabOrderWrapper
    {
        /// <summary>
        /// Every reference starts non-null, so the nested fields can be read without null checks.
        /// </summary>
        public LabOrderWrapper()
        {
            this.OrderNumber = string.Empty;
            this.OrderEncounterId = string.Empty;
            this.PlacerOrderNumber = string.Empty;

            this.Provider = new Provider();
            this.Person = new Demographics();
            this.Location = new Location();
        }

        
        public string OrderEncounterId { get; set; }
        public string OrderNumber { get; set; }
        public string PlacerOrderNumber { get; set; }

        public Provider Provider { get; set; }
        public Demographics Person { get; set; }
        public Location Location { get; set; }
    }



}
