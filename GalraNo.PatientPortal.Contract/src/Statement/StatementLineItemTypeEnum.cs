namespace GalraNo.PatientPortal.Contract.Statement
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Statement line item type - header, footer, details and payment details
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum StatementLineItemTypeEnum 
    {
        /// <summary>
        ///  Header data
        /// </summary>
        [EnumMember]
        Header = 0, 

        /// <summary>
        /// Footer data
        /// </summary>
        [EnumMember]
        Footer = 1, 

        /// <summary>
        /// Details
        /// </summary>
        [EnumMember]
        Details = 2,

        /// <summary>
        /// Payment details
        /// </summary>
        [EnumMember]
        PaymentDetails = 3
    }
}
