/*
 * Contract of nine settable strings plus read-only XML: a contact function code, a name, three
 * qualifier-and-number pairs and an inquiry reference.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iPER
    {
        string ContactFunctionCode { get; set; }
        string ContactName { get; set; }
        string CommunicationNumberQualifier { get; set; }
        string CommunicationNumber { get; set; }
        string CommunicationNumber2Qualifier { get; set; }
        string CommunicationNumber2 { get; set; }
        string CommunicationNumber3Qualifier { get; set; }
        string CommunicationNumber3 { get; set; }
        string ContactInquiryReference { get; set; }
        string XML { get; }
    }
}
