/*
 * Declares data access for person external id cross-references, person lookups, assigning
 * authority OIDs and creating a DomainPatientId.
 */
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Db;

namespace GalraNo.Hie.Gateway.XdsClientServices.Dao
{
    public interface IPersonExternalXrefDao
    {
        /// <summary>
        /// Unlike the insert and update members, this takes a user context and a bare identifier
        /// instead of a PersonExternalXref row.
        /// </summary>
        void AddOrUpdateExternalId(UserContextBo userContextBo, string patientIdentifier);
        void InsertExternalId(PersonExternalXref personExternalXref);
        void UpdateExternalId(PersonExternalXref personExternalXref);
        string GetPersonNbr(System.Guid personId);
        Person GetPerson(System.Guid personId);
        string GetLocalExternalId(System.Guid personId, int externalSystemId);
        string GetAssigningAuthorityOid(int externalSystemId);
        Contracts.DomainPatientId CreateAssigningAuthority(string patientIdentifier, UserContextBo userContextBo);
    }
}
