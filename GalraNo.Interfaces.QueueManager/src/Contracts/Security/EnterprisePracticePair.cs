/*
 * One enterprise-and-practice combination with both ids and names, as built from each result row
 * by EnterprisePracticeRepository.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Security
{
    public class EnterprisePracticePair
    {
        public string EnterpriseId { get; set; }
        public string EnterpriseName { get; set; }
        public string PracticeId { get; set; }
        public string PracticeName { get; set; }
    }
}
