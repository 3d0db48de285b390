/*
 * Supplies consent presenters with RHIO lists and policy permissions. It reads the gateway
 * discovery URL from sys_info, asks the HIE gateway for RHIOs and keeps those flagged for consent,
 * and loads practice- or enterprise-level external systems from the database as RhioInfoDto lists.
 * GetPolicyDetails fills a consent DTO's Permissions from hie_consent_policy_detail rows. Each
 * database method opens and disposes its own DatabaseClient on the process instance, so no
 * connection state is shared between calls. Callers must check for null, which comes back on
 * gateway failure and, for the database lookups, when no rows match.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GalraNo.Shared.Consent.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Hie.Core.BrokerServices;
using GalraNo.Hie.Core;
using GalraNo.Core;
using GalraNo.Data;
using System.Diagnostics;
using System.Windows.Forms;

namespace GalraNo.Shared.Consent.Presenters
{
	/// <summary>
	/// Holds only protected helpers and no fields, so subclasses call them in any order.
	/// </summary>
	public abstract class BaseHieConsent
	{
        /// <summary>
        /// Read fresh from AppIdentifier on every access, and used both to build the service
        /// factory and as the request's AppIdentifier.
        /// </summary>
        protected string Identifier
        {
            get { return AppIdentifier.Value; }
        }

        protected string GetHieWebServiceURL()
        {
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable("select hie_gateway_discovery_svc_url from sys_info", dbClient))
                {
                    // Any row count other than exactly one, zero or several, gives an empty
                    // string, which GetRhiosFromGateway treats as no gateway configured.
                    if (sdt.Count != 1)
                    {
                        return string.Empty;
                    }
                    return sdt[0]["hie_gateway_discovery_svc_url"].GetString();
                }
            }
        }

        protected List<RhioInfoDto> GetRhiosFromGateway()
        {
            GetRhiosInfoResponse response;

            try
            {
                string url = this.GetHieWebServiceURL();
                // A missing URL only writes a trace line and returns null, with no message box,
                // unlike the failure path below.
                if (string.IsNullOrEmpty(url))
                {
                    Trace.WriteLine("No gateway url.");
                    return null;
                }

                // A malformed URL setting throws here and is caught below, so it shows the error
                // box rather than escaping to the caller.
                Uri uri = new Uri(url);
                var factory = new HieGatewayServiceFactory(this.Identifier);
                IHieGatewayDiscoveryService discoveryClient = factory.CreateDiscoveryServiceClient(uri);

                GetRhiosInfoRequest request = new GetRhiosInfoRequest
                {
                    UserContext = new UserContextDto
                        {
                            AppIdentifier = this.Identifier
                        }
                };

                response = discoveryClient.GetRhiosInfo(request);
                // A null, empty or value-less response is turned into an exception so it takes the
                // same report-and-return-null path as a failed call.
                if(response == null || response.Value == null || response.Value.Count == 0)
                {
                    throw new Exception("No Rhios were returned from the HIE Gateway");
                }
            }
            catch (Exception ex)
            {
                // The exception goes to the shared handler first, then its full text is shown to
                // the user, and null is returned.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                MessageBox.Show(string.Format("Failed to load Rhios that support consent from the HIE Gateway.\r\nException = {0}", ex), "Available Rhios That Support Consent From the HIE Gateway", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return null;
            }



            // Only RHIOs whose Consent flag is true are kept, so the result can be an empty list
            // rather than null. For example, three RHIOs returned with one supporting consent give
            // a list of one.
            return response.Value.Where(r => r.Consent).ToList();
        }

        protected List<RhioInfoDto> GetExternalPracticeRhios(string practiceId)
        {
            Trace.WriteLine("GetExternalPracticeRhios( practiceId: " + practiceId + " )");
            StringBuilder sb = new StringBuilder("select p.external_system_id, e.external_system_name ");
            sb.Append("from external_system_pract as p INNER JOIN external_system as e ON p.external_system_id = e.external_system_id ");
            // This join only matches practices whose practice_misc row has override_ent_EMPI_ind
            // set to 'Y', so a practice without that flag yields no rows and the method returns
            // null.
            sb.Append("INNER JOIN practice_misc as pm ON pm.practice_id = p.practice_id and pm.override_ent_EMPI_ind = 'Y' ");
            sb.Append("WHERE p.practice_id = @practiceId ");

            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // The practice id is bound as @practiceId rather than concatenated into the SQL
                // text.
                using (SmartDataTable sdt = new SmartDataTable(sb.ToString(), dbClient,
                    new SmartParam("@practiceId", practiceId)))
                {
                    List<RhioInfoDto> rhios = new List<RhioInfoDto>();
                    foreach (SmartRow row in sdt)
                    {
                        RhioInfoDto rhio = new RhioInfoDto
                        {
                            ExternalSystemId = row["external_system_id"].GetInt32Safe(),
                            Name = row["external_system_name"].GetString()
                        };

                        Trace.WriteLine("   adding practice Rhio ExternalSystemId: " + rhio.ExternalSystemId + ", Name: " + rhio.Name);

                        rhios.Add(rhio);
                    }

                    // An empty result is returned as null, not as an empty list, so callers test
                    // for null to detect no RHIOs.
                    return rhios.Count > 0 ? rhios : null;
                }
            }
        }

        protected List<RhioInfoDto> GetExternalEnterpriseRhios(string enterpriseId)
        {
            Trace.WriteLine("GetExternalEnterpriseRhios( enterpriseId: " + enterpriseId + " )");
            StringBuilder sb = new StringBuilder("select e.external_system_id, s.external_system_name ");
            sb.Append("from external_system_ent as e INNER JOIN external_system as s ON e.external_system_id = s.external_system_id ");
            // Unlike the practice query, there is no practice_misc filter here, so any enterprise
            // with external_system_ent rows returns them.
            sb.Append("WHERE e.enterprise_id = @enterpriseId ");

            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(sb.ToString(), dbClient,
                    new SmartParam("@enterpriseId", enterpriseId)))
                {
                    List<RhioInfoDto> rhios = new List<RhioInfoDto>();
                    foreach (SmartRow row in sdt)
                    {
                        RhioInfoDto rhio = new RhioInfoDto
                        {
                            ExternalSystemId = row["external_system_id"].GetInt32Safe(),
                            Name = row["external_system_name"].GetString()
                        };

                        Trace.WriteLine("   adding enterprise Rhio ExternalSystemId: " + rhio.ExternalSystemId + ", Name: " + rhio.Name);

                        rhios.Add(rhio);
                    }

                    // Same convention as the practice lookup: no rows gives null.
                    return rhios.Count > 0 ? rhios : null;
                }
            }
        }

        /// <summary>
        /// Holds one detail row between reading the table and grouping it by key.
        /// </summary>
        private class HieConsentPolicyDetailDto
        {
            public string Key { get; set; }
            public string Category { get; set; }
            public string Value { get; set; }
        }

        protected void GetPolicyDetails(HieConsentDto consentDto)
        {
            Trace.WriteLine("GetPolicyDetails");
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // Selects the detail rows whose rule_id equals the DTO's PolicyId.
                SmartDataTable table = new SmartDataTable("SELECT * FROM hie_consent_policy_detail WHERE rule_id = @policyId", dbClient,
                    new SmartParam("@policyId", consentDto.PolicyId));

                List<HieConsentPolicyDetailDto> list = new List<HieConsentPolicyDetailDto>();
                foreach (SmartRow row in table)
                {
                    HieConsentPolicyDetailDto dto = new HieConsentPolicyDetailDto()
                        {
                            Key = row["key_name"].ToString(),
                            Value = row["value"].ToString(),
                            Category = row["category"].ToString()
                        };
                    Trace.WriteLine("   adding detail, Key: " + dto.Key + ", Value: " + dto.Value + ", Category: " + dto.Category);
                    list.Add(dto);
                }

                // The placeholder is appended before the real permissions so it sits ahead of
                // them; it carries no Permission or PolicyId. Permissions must already exist, and
                // entries are appended rather than replaced, so a second call repeats them.
                consentDto.Permissions.Add(new HieConsentPermissionDto { DisplayName = "-- Select --" });
                // Builds one permission per distinct key_name. Permission ends up as the last
                // non-empty value in row order among rows whose category is not
                // DocConsentDisplayName, otherwise the DisplayName. DisplayName is the non-empty
                // DocConsentDisplayName value if there is one, otherwise the key itself. Example:
                // key "K" with rows (DocConsentDisplayName, "Opt in") then (other, "OI") gives
                // Permission "OI" and DisplayName "Opt in".
                foreach(var group in list.GroupBy(d => d.Key))
                {
                    // Groups come out in the order each key first appears in the rows, which sets
                    // the order of the added permissions after the placeholder.
                    string value = null;
                    string alt = group.Key;
                    foreach (var g in group)
                    {
                        if (g.Category == "DocConsentDisplayName" && !string.IsNullOrEmpty(g.Value))
                        {
                            alt = g.Value;
                        }
                        else if (!string.IsNullOrEmpty(g.Value))
                        {
                            value = g.Value;
                        }
                    }

                    // PolicyId is copied from the parent DTO so each permission records the rule
                    // it came from.
                    HieConsentPermissionDto dto = new HieConsentPermissionDto 
                    {
                        Permission = value ?? alt,
                        DisplayName = alt,
                        PolicyId = consentDto.PolicyId
                    };

                    Trace.WriteLine("   adding HieConsentPermissionDto Permission: " + dto.Permission + ", DisplayName: " + dto.DisplayName + ", PolicyId: " + dto.PolicyId);

                    consentDto.Permissions.Add(dto);
                }
            }
        }
	}
}
