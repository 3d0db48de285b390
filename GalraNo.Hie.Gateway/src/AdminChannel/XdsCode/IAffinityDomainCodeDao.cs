/*
 * Declares storage of affinity domain codes: add, update, delete and lookup by Guid, a listing per
 * external system filtered by code type, and a check for an existing matching code.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.XdsCode;

namespace GalraNo.Hie.Gateway.AdminChannel.XdsCode
{
    public interface IAffinityDomainCodeDao
    {
        void AddAffinityDomainCode(AffinityDomainCodeDto affinityDomainCodeDto);
        void UpdateAffinityDomainCode(AffinityDomainCodeDto affinityDomainCodeDto);
        /// <summary>
        /// codeTypes is a params array, so callers can list zero or more code types after the
        /// external system id.
        /// </summary>
        List<AffinityDomainCodeDto> GetAffinityDomainCodes(int externalSystemId, params string[] codeTypes);
        AffinityDomainCodeDto GetAffinityDomainCodeById(Guid codeId);
        void DeleteAffinityDomainCode(Guid codeId);
        /// <summary>
        /// Takes a whole DTO rather than an id, so the match is on the code's contents.
        /// </summary>
        bool AffinityDomainCodeExists(AffinityDomainCodeDto affinityDomainCode);
    }
}
