/*
 * Adds, updates, reads, deletes and checks for duplicate affinity domain codes, converting between
 * the DTO and the AffinityDomainCode entity with AutoMapper's static Mapper. Each method opens its
 * own AffinityDomainCodeDataContext from the stored connection string and disposes it before
 * returning, so no tracked entities survive between calls. Rows are keyed by a Guid CodeId that is
 * assigned on insert, and update and delete look up that key and do nothing when no row matches.
 */
#region

using System;
using System.Linq;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.XdsCode;
using GalraNo.Hie.Gateway.Db.XdsCode;
using AutoMapper;
using System.Data.Linq;

#endregion
namespace GalraNo.Hie.Gateway.AdminChannel.XdsCode
{
    public partial class AffinityDomainCodeDao : IAffinityDomainCodeDao
    {
        private readonly string connString;
        public AffinityDomainCodeDao(string connString)
        {
            this.connString = connString;
        }

        public void AddAffinityDomainCode(AffinityDomainCodeDto affinityDomainCodeDto)
        {
            if (affinityDomainCodeDto == null)
            {
                throw new Exception("A populated business object is expected");
            }

            using (var db = new AffinityDomainCodeDataContext(connString))
            {
                var dataObj = Mapper.Map<AffinityDomainCodeDto, AffinityDomainCode>(affinityDomainCodeDto);
                // Any CodeId mapped from the DTO is overwritten, so a caller cannot choose the
                // key.
                dataObj.CodeId = Guid.NewGuid();
                // Both timestamps are local time from two separate DateTime.Now reads, so they can
                // differ slightly.
                dataObj.CreateTimestamp = DateTime.Now;
                dataObj.ModifyTimestamp = DateTime.Now;
                db.AffinityDomainCodes.InsertOnSubmit(dataObj);

                db.SubmitChanges();
                // Copies the new key back so the caller's DTO names the inserted row; if
                // SubmitChanges throws, the DTO keeps its old CodeId.
                affinityDomainCodeDto.CodeId = dataObj.CodeId;
            }
        }

        public void UpdateAffinityDomainCode(AffinityDomainCodeDto affinityDomainCodeDto)
        {
            if (affinityDomainCodeDto == null)
            {
                throw new Exception("A populated business object is expected");
            }

            using (var db = new AffinityDomainCodeDataContext(connString))
            {
                var query = from affinityDomainCode in db.AffinityDomainCodes
                            where affinityDomainCode.CodeId == affinityDomainCodeDto.CodeId
                            select affinityDomainCode;

                var dataObj = query.FirstOrDefault<AffinityDomainCode>();
                
                if (dataObj != null)
                {
                    // Set before mapping, so if the mapping configuration copies ModifyTimestamp,
                    // the DTO's value replaces this one.
                    dataObj.ModifyTimestamp = DateTime.Now;
                    // Maps onto the already tracked entity, so LINQ to SQL detects the changed
                    // properties and SubmitChanges issues an UPDATE for them.
                    Mapper.Map(affinityDomainCodeDto, dataObj); 
                    db.SubmitChanges();
                }
            }
        }

        public AffinityDomainCodeDto GetAffinityDomainCodeById(Guid codeId)
        {
            using (var db = new AffinityDomainCodeDataContext(connString))
            {
                var query = from affinityDomainCode in db.AffinityDomainCodes
                    where affinityDomainCode.CodeId == codeId
                    select affinityDomainCode;

                var dataObj = query.FirstOrDefault<AffinityDomainCode>();
                
                // An unknown id yields null rather than an exception.
                return dataObj == null? null : Mapper.Map<AffinityDomainCode, AffinityDomainCodeDto>(dataObj); 
            }
        }
        public void DeleteAffinityDomainCode(Guid codeId)
        {
           using (var db = new AffinityDomainCodeDataContext(connString))
            {
                var query = from affinityDomainCode in db.AffinityDomainCodes
                            where affinityDomainCode.CodeId == codeId
                            select affinityDomainCode;

                var dataObj = query.FirstOrDefault<AffinityDomainCode>();

                // Deleting an id that has no row is a silent no-op.
                if (dataObj != null)
                {
                    db.AffinityDomainCodes.DeleteOnSubmit(dataObj);
                    db.SubmitChanges();
                }
            }
        }
        public bool AffinityDomainCodeExists(AffinityDomainCodeDto affinityDomainCode)
        {
            using (var db = new AffinityDomainCodeDataContext(connString))
            {
                // Matches on the Code, CodeType and ExternalSystemId triple, which LINQ to SQL
                // translates into an EXISTS query. CodeId is not compared, so during an update a
                // row matches itself.
                return db.AffinityDomainCodes
                    .Any(c => c.Code == affinityDomainCode.Code &&
                              c.CodeType == affinityDomainCode.CodeType &&
                              c.ExternalSystemId == affinityDomainCode.ExternalSystemId);
                   
            }
        }
    }
}
