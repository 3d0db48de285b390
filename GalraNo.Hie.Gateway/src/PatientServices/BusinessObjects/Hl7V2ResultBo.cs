/*
 * Abstract base for HL7 v2 result objects, holding the original message control id.
 */
namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    public abstract class Hl7V2ResultBo
    {
        public string OriginalMessageControlId { get; set; }
    }
}
