/*
 * Plain data holder for one patient's identifiers, name, demographics, contact details and
 * rendering provider id. Every field, including date of birth, is a string, so no format is
 * enforced here.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public class Patient
    {

        public string PersonId { get; set; }

        public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        public string LastName { get; set; }

        public string FirstName { get; set; }
        
        public string DateOfBirth { get; set; }

        public string SSN { get; set; }

        public string HomePhone { get; set; }

        public string Address { get; set; }
        
        public string RenderingProviderId { get; set; }

    }
}
