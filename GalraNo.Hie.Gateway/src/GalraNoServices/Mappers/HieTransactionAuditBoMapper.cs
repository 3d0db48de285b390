/*
 * Builds an audit business object from an HIE transaction audit request. Comments, count and
 * person id are copied, type and status are stored as their ToString text, and the requesting user
 * is recorded as both creator and modifier.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.GalraNoServices.BL;

namespace GalraNo.Hie.Gateway.GalraNoServices.Mappers
{
    public class HieTransactionAuditBoMapper : IMapper<HieTransactionAuditRequestDto, HieTransactionAuditBo>
    {
        public HieTransactionAuditBo Map(HieTransactionAuditRequestDto source)
        {
            // UserContext must be present because its UserId supplies both CreatedBy and
            // ModifiedBy below.
            if (source.UserContext == null)
                throw new ArgumentNullException("source.Status");
            var auditBo = new HieTransactionAuditBo
                              {
                                  Type = source.Type.ToString(),
                                  Comments = source.Comments,
                                  Count = source.Count,
                                  PersonId = source.PersonId,
                                  Status = source.Status.ToString(),
                                  CreatedBy = Convert.ToInt32(source.UserContext.UserId),
                                  ModifiedBy = Convert.ToInt32(source.UserContext.UserId)
                              };

            return auditBo;
        }
    }
}
