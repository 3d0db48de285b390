/*
 * Loads the consent policies and RHIO (external system) choices for one patient into a view, and
 * writes the patient's consent rows. LoadAvailablePolicies reads policy rows for the enterprise,
 * practice and external system, leaving out rules this person already has a consent for.
 * LoadConsentSupportedRhios merges external systems mapped to active share services with gateway
 * RHIOs that are also configured in the database, then sets the view's list and selection.
 * AddPatientConsent reads the external system from the view's selected RHIO, so a selection must
 * exist before it is called. Each database method opens and disposes its own DatabaseClient.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Shared.Consent.BusinessObjects;
using GalraNo.Shared.Consent.Contracts;
using System.Diagnostics;

namespace GalraNo.Shared.Consent.Presenters
{
    /// <summary>
    /// Enterprise, practice and person are fixed at construction and reused as query parameters by
    /// every load and write below.
    /// </summary>
    public class HieConsentConfigurationPresenter : BaseHieConsent, IHieConsentConfigurationPresenter
    {
        private readonly IHieConsentConfigurationView view;
        private readonly string enterpriseId;
        private readonly string practiceId;
        private readonly Guid ngPerson;

        public HieConsentConfigurationPresenter(IHieConsentConfigurationView view, string enterpriseId, string practiceId, Guid ngPerson)
        {
            this.view = view;
            this.enterpriseId = enterpriseId;
            this.practiceId = practiceId;
            this.ngPerson = ngPerson;
        }

        //Loads the Consent policies that are configured to show in this patients context and have not been overriden
        public bool LoadAvailablePolicies(string extSysId)
        {
            // The placeholder is always at index 0, so the list handed to the view is never empty
            // even when the query returns no rows; its PolicyId keeps the DTO default.
            List<HieConsentDto> availablePolicies = new List<HieConsentDto>() { new HieConsentDto() { Policy = "-- Select --" } };
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    // A policy qualifies for the given practice, or for any practice in the
                    // enterprise when enterprise charting is on in enterprise_prefs and this
                    // person has an enterprise chart row. The NOT IN clause excludes every rule_id
                    // already in hie_consent for the person, whatever its external system. Results
                    // are sorted by description.
                    SmartDataTable dbTablePolicies = new SmartDataTable(
                    @"SELECT * FROM hie_consent_policy hcp WITH(NOLOCK)
                                    WHERE hcp.enterprise_id = @enterpriseId
                                    AND (hcp.practice_id = @practiceId or hcp.practice_id in 
                                                            (select practice_id from practice p 
                                                            join enterprise_prefs ep on ep.enterprise_id=p.enterprise_id and ep.enterprise_chart_ind='Y' 
                                                            join patient_enterprise_chart pec on pec.enterprise_id=p.enterprise_id and pec.enterprise_chart_ind='Y'
                                                            where p.enterprise_id=@enterpriseId and pec.person_id=@personId))
                                    AND hcp.external_system_id = @externalSystemId
                                    AND hcp.rule_id NOT IN (SELECT hc.rule_id FROM hie_consent hc WITH(NOLOCK)                    
                                                        WHERE hc.person_id = @personId)
                                    ORDER BY hcp.description", dbClient, new SmartParam("@enterpriseId", enterpriseId),
                                                                            new SmartParam("@practiceId", practiceId),
                                                                            new SmartParam("@externalSystemId", extSysId),
                                                                            new SmartParam("@personId", this.ngPerson));
                    foreach (SmartRow row in dbTablePolicies)
                    {
                        HieConsentDto consent = new HieConsentDto();
                        consent.PolicyId = row["rule_id"].GetInt32Safe();
                        consent.Policy = row["description"].ToString();
                        consent.Model = row["consent_model_type"].ToString();

                        GetPolicyDetails(consent);
                        availablePolicies.Add(consent);
                    }
                }
                catch (Exception ex)
                {
                    // On any failure the view keeps its previous AvailablePolicies, the user sees
                    // an error box and the caller gets false.
                    ExceptionHandler.HandleException(ex);
                    MessageBox.Show("Failed to load consent policies.", "Available Policies", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
            }
            this.view.AvailablePolicies = availablePolicies;
            return true;
        }

        public bool LoadConsentSupportedRhios(string extSysId)
        {
            Trace.WriteLine("LoadConsentSupportedRhios extSysId: "+extSysId);

            // Clearing first means that a false return leaves the view with a null list rather
            // than a stale one.
            view.ConsentSupportedRhios = null;
            List<RhioInfoDto> commonRhios = new List<RhioInfoDto>();

            // Share-derived systems are added while commonRhios is still empty, so they come ahead
            // of gateway RHIOs in the final list.
            LoadShareSupportedRhios(commonRhios);

            // The enterprise lookup runs only when the practice lookup returns null; an empty
            // practice list does not fall back and is handled as "none configured" below.
            List<RhioInfoDto> dbRhios = GetExternalPracticeRhios(practiceId) ?? GetExternalEnterpriseRhios(enterpriseId);
            if (dbRhios == null || dbRhios.Count == 0)
            {
                Logger.Info("There were no external systems configured for this enterprise and practice. Please set this up using File Maintenance and relaunch the Consent module.  Configuration/Setup Error");
                Trace.WriteLine("   returning no dbRhios");
            }
            else
            {
                LoadRegularSupportedRhios(extSysId, commonRhios, dbRhios);
            }
            
            // False only when neither the share services nor the gateway produced any entry; the
            // view's list then stays null.
            if (commonRhios.Count == 0)
            {
                MessageBox.Show("There were no external systems configured for this enterprise and practice with corresponding RHIOs on the HIE Gateway.\r\nPlease have this setup performed and relaunch the Consent module.", "Configuration/Setup Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            // An existing selection is kept. Otherwise the match compares as strings: extSysId
            // "12" selects the entry with ExternalSystemId 12, and an unmatched or null extSysId
            // falls back to the first entry, which exists because Count is above zero here.
            if (this.view.ConsentSupportedRhioSelected == null)
            {
                this.view.ConsentSupportedRhioSelected = commonRhios.FirstOrDefault(cr => cr.ExternalSystemId.ToString() == extSysId) ?? commonRhios.First();
            }
                       
            view.ConsentSupportedRhios = commonRhios;
            return true;
        }

        /// <summary>
        /// True only when practice_misc.xchange_ind for this practice reads as the character 'Y';
        /// any exception is logged through ExceptionHandler and yields false.
        /// </summary>
        private bool IsShareEnabled()
        {
            var sql = new StringBuilder();
            sql.Append(@"select xchange_ind from practice_misc where practice_id = @practice_id");

            var parms = new List<SmartParam>() 
            {
                new SmartParam("@practice_id", practiceId)
            };

            using (var dbCon = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    var xChange = dbCon.ExecuteSmartValue(sql.ToString(), parms.ToArray());
                    return xChange.GetChar() == 'Y';
                }
                catch (Exception exc)
                {
                    ExceptionHandler.HandleException(exc);
                    return false;
                }
            }
        }

        /// <summary>
        /// Appends to the caller's list the key_name of each ngshare option row whose value is "Y".
        /// There is no try/catch, so database errors propagate to the caller.
        /// </summary>
        private void LoadActiveShareServices(List<string> shareServices)
        {
            var sql = new StringBuilder(@"select * from configuration_options with (NOLOCK) where app_name = @an and instance_name = @in and option_value = @y");
            var parms = new List<SmartParam>() 
            {
                new SmartParam("@an", "ngshare"),
                new SmartParam("@in", "GalraNoShare.Service"),
                new SmartParam("@y", "Y")
            };

            using (DatabaseClient dbCon = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable active_services = new SmartDataTable(sql.ToString(), dbCon, parms.ToArray());
                foreach (SmartRow row in active_services)
                {
                    shareServices.Add(row["key_name"].GetString());
                }
            }
        }

        /// <summary>
        /// For each active share service, reads the external system id stored under the "Consent
        /// External System" instance with the service name as key. It adds a RhioInfoDto named
        /// after the service when that id is not already present.
        /// </summary>
        private void LoadShareSupportedRhios(List<RhioInfoDto> commonRhios)
        {
            Trace.WriteLine("LoadShareSupportedRhios ");

            List<string> shareServices = new List<string>();
            LoadActiveShareServices(shareServices);

            if (shareServices.Count == 0)
            {
                Trace.WriteLine("   returning, no share services installed.");
                Logger.Info("No share services detected.");
                return;
            }

            var sql = new StringBuilder();
            sql.Append(@"select option_value from configuration_options with (NOLOCK) where app_name = @an and instance_name = @in and key_name = @kn");
            using (DatabaseClient dbCon = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // ToDictionary would throw on duplicate ExternalSystemId values; from
                // LoadConsentSupportedRhios the list is empty at this point.
                var rhiosByExtSys = commonRhios.ToDictionary(k => k.ExternalSystemId, v => v);

                foreach (string shareServiceName in shareServices)
                {
                    Trace.WriteLine("   checking service: "+shareServiceName);

                    var parms = new List<SmartParam>() 
                    {
                        new SmartParam("@an", "ngshare"),
                        new SmartParam("@in", "Consent External System"),
                        new SmartParam("@kn", shareServiceName)
                    };
                    string esId = dbCon.ExecuteSmartValue(sql.ToString(), parms.ToArray()).GetString();
                    Trace.WriteLine("   found external_system_id for Consent External System of "+esId);

                    // Blank or non-integer option values are skipped silently, so a misconfigured
                    // service contributes nothing.
                    if (!String.IsNullOrWhiteSpace(esId))
                    {
                        int eid = 0;
                        if (int.TryParse(esId, out eid))
                        {
                            Trace.WriteLine(String.Concat("   esID: ", eid));

                            if (!rhiosByExtSys.Keys.Contains(eid))
                            {
                                Trace.WriteLine("   commonRhios did not contain the esID, constructing a new one from the esID and the active service.");
                                var mRhio = new RhioInfoDto()
                                {
                                    ExternalSystemId = eid,
                                    Name = shareServiceName
                                };
                                commonRhios.Add(mRhio);
                                // Keeping the dictionary in step with the list makes two services
                                // mapped to the same id add one entry: services A and B both set
                                // to "7" add A's entry, and B hits the else branch.
                                rhiosByExtSys.Add(eid, mRhio);
                            }
                            else
                            {
                                Trace.WriteLine("   commonRhios containd the esID doing nothing.");
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Appends gateway RHIOs whose ExternalSystemId is also configured in the database.
        /// IsDefault and DirectProject come from the gateway, while the display name comes from the
        /// database row.
        /// </summary>
        private void LoadRegularSupportedRhios(string extSysId, List<RhioInfoDto> commonRhios, List<RhioInfoDto> dbRhios)
        {
            Trace.WriteLine("LoadRegularSupportedRhios extSysId: "+extSysId);

            List<RhioInfoDto> gRhios = GetRhiosFromGateway();
            // A null gateway result adds nothing, leaving any share-derived entries in commonRhios
            // in place.
            if (gRhios == null)
            {
                Trace.WriteLine("   no gateway rhios, returning....");
                return;
            }

            // dbRhios.ToDictionary throws ArgumentException if two database rows share an
            // ExternalSystemId. Gateway RHIOs without a database match are dropped.
            commonRhios.AddRange(gRhios
                .Select(gr => new { gr, dbExtSys = dbRhios.ToDictionary(k => k.ExternalSystemId) })
                .Where(c => c.dbExtSys.ContainsKey(c.gr.ExternalSystemId))
                .Select(c => new RhioInfoDto { ExternalSystemId = c.gr.ExternalSystemId, IsDefault = c.gr.IsDefault, DirectProject = c.gr.DirectProject, Name = c.dbExtSys[c.gr.ExternalSystemId].Name }).ToList());
            // The count includes entries added earlier by LoadShareSupportedRhios, not just the
            // gateway matches.
            Trace.WriteLine("   found "+commonRhios.Count+" commonRhios");
        }

        //Adds the selected Consent for this patient
        public void AddPatientConsent(HieConsentDto consent)
        {
            StringBuilder sbCommand = new StringBuilder();
            // These defaults are written back onto the caller's DTO, so the object shows "N" after
            // the call.
            if (string.IsNullOrEmpty(consent.HasDocument))
            {
                consent.HasDocument = "N";  //Defaulting it here when not set.
            }

            if (string.IsNullOrEmpty(consent.DoNotAskAgain))
            {
                consent.DoNotAskAgain = "N";  //Defaulting it here when not set.
            }
            // The column list and VALUES list are built in parallel, and the three optional pairs
            // must be appended in the same order (location, id, reason) in both. With only
            // DocumentLocation set, the columns end "modify_timestamp, document_location)" and the
            // values end "@modifyTimestamp, @documentLocation)". Parameter order below does not
            // matter because they are bound by name.
            sbCommand.Append("INSERT INTO hie_consent(uniq_id, enterprise_id, practice_id, external_system_id, person_id, effect_code, start_date, document_ind, rule_id, do_not_ask_again_ind, created_by, modified_by, create_timestamp, modify_timestamp");

            if (!string.IsNullOrEmpty(consent.DocumentLocation))
            {
                sbCommand.Append(", document_location");
            }

            if (consent.DocumentId != Guid.Empty)
            {
                sbCommand.Append(", document_id");
            }

            if (!string.IsNullOrEmpty(consent.DoNotAskAgainReason))
            {
                sbCommand.Append(", do_not_ask_again_reason");
            }

            sbCommand.Append(")");

            sbCommand.Append("VALUES(@uniqueId, @enterpriseId, @practiceId, @externalSystemId, @personId, @effectCode, @startDate, @documentInd, @policyId, @doNotAskAgainInd, @createdBy, @modifiedBy, @createTimestamp, @modifyTimestamp");

            if (!string.IsNullOrEmpty(consent.DocumentLocation))
            {
                sbCommand.Append(", @documentLocation");
            }

            if (consent.DocumentId != Guid.Empty)
            {
                sbCommand.Append(", @documentId");
            }

            if (!string.IsNullOrEmpty(consent.DoNotAskAgainReason))
            {
                sbCommand.Append(", @doNotAskAgainReason");
            }
            
            sbCommand.Append(")");

            // The external system comes from the view's current selection, so a null
            // ConsentSupportedRhioSelected throws here. The creator and modifier are recorded as
            // 0. Each DateTime.Now is read separately, so start and create times can differ by a
            // few ticks.
            List<SmartParam> parameters = new List<SmartParam>() 
            { 
                new SmartParam("@uniqueId", Guid.NewGuid()), 
                new SmartParam("@enterpriseId", this.enterpriseId),
                new SmartParam("@practiceId", this.practiceId),
                new SmartParam("@externalSystemId", view.ConsentSupportedRhioSelected.ExternalSystemId),
                new SmartParam("@personId", this.ngPerson), 
                new SmartParam("@effectCode", consent.Permission),
                new SmartParam("@startDate", DateTime.Now), 
                new SmartParam("@documentInd", consent.HasDocument),
                new SmartParam("@policyId", consent.PolicyId),
                new SmartParam("@doNotAskAgainInd", consent.DoNotAskAgain),
                new SmartParam("@createdBy", 0),
                new SmartParam("@modifiedBy", 0),
                new SmartParam("@createTimestamp", DateTime.Now), 
                new SmartParam("@modifyTimestamp", DateTime.Now)
            };

            if (consent.DocumentId != Guid.Empty)
            {
                parameters.Add(new SmartParam("@documentId", consent.DocumentId));
            }

            if (!string.IsNullOrEmpty(consent.DocumentLocation))
            {
                parameters.Add(new SmartParam("@documentLocation", consent.DocumentLocation));
            }

            if (!string.IsNullOrEmpty(consent.DoNotAskAgainReason))
            {
                parameters.Add(new SmartParam("@doNotAskAgainReason", consent.DoNotAskAgainReason));
            }

            // No exception handling here: insert failures propagate to the caller, unlike
            // LoadAvailablePolicies.
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                dbClient.ExecuteNonQuery(sbCommand.ToString(), parameters.ToArray());
            }
        }

        /// <summary>
        /// Overwrites all six columns from the DTO as given, including document_location and the
        /// reason even when they are empty. No "N" defaulting is applied as in AddPatientConsent.
        /// The row is matched by ConsentUniqueId, and the affected-row count is discarded, so an
        /// unmatched id changes nothing without any error.
        /// </summary>
        public void UpdatePatientConsent(HieConsentDto consent)
        {
            List<SmartParam> parameters = new List<SmartParam>() 
            { 
                new SmartParam("@effectCode", consent.Permission),
                new SmartParam("@documentInd", consent.HasDocument),
                new SmartParam("@doNotAskAgainInd", consent.DoNotAskAgain),
                new SmartParam("@modifyTimestamp", DateTime.Now),
                new SmartParam("@documentLocation", consent.DocumentLocation),
                new SmartParam("@doNotAskAgainReason", consent.DoNotAskAgainReason),
                new SmartParam("@uniqueId", consent.ConsentUniqueId)
            };

            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                dbClient.ExecuteNonQuery(@"UPDATE hie_consent 
                                    SET effect_code = @effectCode, document_ind = @documentInd, do_not_ask_again_ind = @doNotAskAgainInd, modify_timestamp = @modifyTimestamp, document_location = @documentLocation, do_not_ask_again_reason = @doNotAskAgainReason 
                                    WHERE uniq_id = @uniqueId", parameters.ToArray());
            }
        }
    }
}
