using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.PHR
{
    /// <summary>
    /// A disclosure of protected health information (table phi_log): whose record went out, through which
    /// proxy and address, why, and the rendering and supervising providers of its encounter.
    /// </summary>
    [Serializable]
    public class PHILog : NGWebObject
    {
        public PHILog()
        { }

        public PHILog(string enterpriseId, string practiceId, NGWebPerson person, NGWebPerson proxy, NGWebPersonAddress address, PHRMode mode,
            GaldaRelProvider renderingProvider, GaldaRelProvider supervisingProvider)
        {
            EnterpriseId = enterpriseId;
            PracticeId = practiceId;
            PersonId = person == null ? string.Empty : person.Id;
            ProxyId = proxy == null ? string.Empty : proxy.Id;
            AddressId = address == null ? string.Empty : address.Id;
            Mode = mode;
            RenderingProviderId = renderingProvider == null ? string.Empty : renderingProvider.Id;
            SupervisingProviderId = supervisingProvider == null ? string.Empty : supervisingProvider.Id;
        }

        /// <summary>A disclosure whose encounter names no providers.</summary>
        public PHILog(string enterpriseId, string practiceId, NGWebPerson person, NGWebPerson proxy, NGWebPersonAddress address, PHRMode mode)
            : this(enterpriseId, practiceId, person, proxy, address, mode, null, null)
        { }

        public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        public string PersonId { get; set; }

        public string ProxyId { get; set; }

        public string AddressId { get; set; }

        public PHRMode Mode { get; set; }

        public string RenderingProviderId { get; set; }

        public string SupervisingProviderId { get; set; }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO phi_log (row_id, enterprise_id, practice_id, person_id, proxy_id, address_id, phr_mode, rendering_provider_id, supervising_provider_id, created_by, create_timestamp) " +
                "VALUES (@Id, @enterprise_id, @practice_id, @person_id, @proxy_id, @address_id, @phr_mode, @rendering_provider_id, @supervising_provider_id, @created_by, @create_timestamp)";
        }

        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLInsertValues(cdb, currentUser));
            parms.Add(new SmartParam("@enterprise_id", EnterpriseId ?? string.Empty));
            parms.Add(new SmartParam("@practice_id", PracticeId ?? string.Empty));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@proxy_id", ProxyId ?? string.Empty));
            parms.Add(new SmartParam("@address_id", AddressId ?? string.Empty));
            parms.Add(new SmartParam("@phr_mode", (int)Mode));
            parms.Add(new SmartParam("@rendering_provider_id", RenderingProviderId ?? string.Empty));
            parms.Add(new SmartParam("@supervising_provider_id", SupervisingProviderId ?? string.Empty));
            return parms.ToArray();
        }
    }
}
