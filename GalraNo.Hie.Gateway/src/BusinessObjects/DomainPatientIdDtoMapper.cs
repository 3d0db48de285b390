/*
 * Builds a DomainPatientId contract from a DomainPatientIdBo, copying the patient id and turning
 * the assigning authority's Oid, OidType and Name into a new AssigningAuthority.
 */
namespace GalraNo.Hie.Gateway.BusinessObjects
{
	using GalraNo.Hie.Gateway.Contracts;
	using GalraNo.Hie.Core;
	using GalraNo.Hie.Core.BusinessObjects;
	public class DomainPatientIdDtoMapper: IMapper<DomainPatientIdBo, DomainPatientId>
	{
        #region Public Methods and Operators

        public DomainPatientId Map(DomainPatientIdBo source)
        {
            // No null checks are made, so a null source or a null source.AssigningAuthority throws
            // NullReferenceException.
            return new DomainPatientId()
            {
                Id = source.PatientId,
                AssigningAuthority = new AssigningAuthority()
                {
                    Id = source.AssigningAuthority.Oid,
                    IdType = source.AssigningAuthority.OidType,
                    Name = source.AssigningAuthority.Name
                }
            };
        }


        #endregion
    }
}
