/*
 * Flat holder for an HL7 acknowledgement: message id root and extension, interaction, processing
 * codes, sending and receiving system OIDs, and the acknowledgement type, target and detail.
 */
#region Namespaces


#endregion

namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    public class Hl7AckBo
    {
        #region Properties

        public string IdRoot { get; set; }

        public string IdExtension { get; set; }

        public string InteractionId { get; set; }

        /// <summary>
        /// Kept as a string, so no date parsing or validation happens in this class.
        /// </summary>
        public string CreationTime { get; set; }

        public string ProcessingCode { get; set; }

        public string ProcessingModeCode { get; set; }

        public string AcceptAckCode { get; set; }

        public string ReceivingSystemOid { get; set; }

        public string SendingSystemOid { get; set; }

        public string AckTypeCode { get; set; }

        public string AckTargetMessageExtension { get; set; }

        public string AckDetailCode { get; set; }

        public string AckDetailText { get; set; }

        #endregion
    }
}
