using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.XdsCode;
using GalraNo.Hie.Gateway.Db.XdsCode;

namespace GalraNo.Hie.Gateway.AdminChannel.XdsCode
{
    public partial class AffinityDomainCodeDao
    {
        /// <summary>The codes of the external system, of the code types given (all types where none is given).</summary>
        public List<AffinityDomainCodeDto> GetAffinityDomainCodes(int externalSystemId, params string[] codeTypes)
        {
            using (var db = new AffinityDomainCodeDataContext(connString))
            {
                var query = db.AffinityDomainCodes.Where(code => code.ExternalSystemId == externalSystemId);
                if (codeTypes != null && codeTypes.Length > 0)
                {
                    query = query.Where(code => codeTypes.Contains(code.CodeType));
                }
                return query.ToList().Select(Mapper.Map<AffinityDomainCode, AffinityDomainCodeDto>).ToList();
            }
        }
    }
}
