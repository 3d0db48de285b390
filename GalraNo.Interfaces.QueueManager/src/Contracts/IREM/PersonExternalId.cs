/*
 * Links a person to an id in an external system, with a flag for a primary match. The
 * parameterless constructor leaves both strings null and the flag false.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class PersonExternalId
    {
        public PersonExternalId(string externalId, string externalSystemId, bool primaryMatch)
        {
            this.ExternalId = externalId;
            this.ExternalSystemId = externalSystemId;
            this.PrimaryMatch = primaryMatch;
        }

        public PersonExternalId()
        { }

        public string ExternalId { get; set; }

        public string ExternalSystemId { get; set; }

        public bool PrimaryMatch { get; set; }
    }
}
