using System.Collections.Generic;

namespace GalraNo.Exchange.Client.Response
{
    /// <summary>
    /// The exchange's answer to whether a patient has new data: a summary count per type and
    /// Base64-encoded HTML for the hover, with its size.
    /// </summary>
    public class HasNewDataResponse
    {
        public bool IsNewDataAvailable { get; set; }
        public bool IsPatientInMirthCare { get; set; }
        public List<Summary> Summary { get; set; }
        public string Content { get; set; }
        public int ContentWidth { get; set; }
        public int ContentHeight { get; set; }
    }
}
