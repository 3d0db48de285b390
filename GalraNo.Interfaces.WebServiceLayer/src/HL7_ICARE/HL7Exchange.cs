// The service contract of the Illinois I-CARE HL7 exchange that HL7Client calls, written from HL7Client: the
// generated service reference holds it and is not in the repository.
namespace HL7_ICARE
{
    using System.ServiceModel;

    [ServiceContract]
    public interface HL7Exchange
    {
        [OperationContract]
        string HL7Request(string username, string password, string HL7Message);
    }
}
