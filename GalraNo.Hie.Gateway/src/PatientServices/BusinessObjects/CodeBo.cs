/*
 * Pairs a code with its description, mapped to and from CodeDto.
 */
namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    public class CodeBo
    {
        public string Code { get; set; }

        public string Description { get; set; }
    }
}
