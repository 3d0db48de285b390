using System.Collections.Generic;
using System.Xml.Serialization;

namespace GalraNo.EMR.ExternalReferences
{
    /// <summary>
    /// Encapsulates the response from the external source.  This response is strongly typed
    /// so the ECoupon Manager can parse and translate data as needed.
    /// </summary>
    [XmlRoot]
    public class ECouponResponse
    {
        /// <summary>
        /// RequestMessageId can tie a response back to the request it answers.
        /// </summary>
        [XmlElement]
        public string ResponseMessageId { get; set; }
        [XmlElement]
        public string RequestMessageId { get; set; }
        [XmlElement]
        public string TransactionId { get; set; }
        [XmlElement]
        public string Source { get; set; }

        /// <summary>
        /// Callers treat a null list as no usable response, while an empty list still counts as an
        /// answer.
        /// </summary>
        [XmlElement]
        public List<PatientSavingsProgram> Programs { get; set; }
    }
}
