/*
 * Identifier cross-reference query: one domain patient id, a list of assigning authorities, a
 * query id and the raw query parameters kept as an object.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Model.PatientServices.Server
{
    public class PixQueryRequestBo : BaseRequestBo
    {
        public DomainPatientIdBo PatientId { get; set; }
        public List<AssigningAuthorityBo> AssigningAuthorities { get; set; }
        public DomainPatientIdBo QueryId { get; set; }

        public object OriginalSerializedQueryParameters { get; set; }
    } 
}
