/*
 * Reads anesthesia concurrency-audit data from charges, encounters, audit library configuration
 * and modifier tables, and writes encounter status and charge sequence numbers. Each method builds
 * its SQL text, gathers parameters in a list and runs it through the static dbClient property, so
 * every instance shares one client and keeps no state of its own. Query methods return the DataSet
 * that owns the loaded SmartDataTable's table. Comma-separated id strings are turned into numbered
 * parameters by BuildInList before the parameter list is converted to an array.
 * ConcurrentDataParams carries the five filter values that getConcurrentData binds.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Collections;            //For ArrayList
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace GalraNo.Shared.Concurrency.common
{

    /// <summary>
    /// Filter for getConcurrentData; each of the five strings is bound unchanged to one parameter
    /// of that query.
    /// </summary>
    public struct ConcurrentDataParams
    {
        public String EncStatus, AnesthesiaBillingInd, FromDate, ToDate, PracticeId;
        public ConcurrentDataParams(String _EncStatus, String _AnesthesiaBillingInd, String _FromDate, String _ToDate, String _PracticeId)
        {
            this.EncStatus = _EncStatus;
            this.AnesthesiaBillingInd = _AnesthesiaBillingInd;
            this.FromDate = _FromDate;
            this.ToDate = _ToDate;
            this.PracticeId = _PracticeId;
        }
    }

    public class NGConcurrencyAuditDataAccess
    {
        /// <summary>
        /// Static backing field, so one client serves every instance of the class.
        /// </summary>
        private static GalraNo.Data.DatabaseClient _dbClient;
        public static GalraNo.Data.DatabaseClient dbClient
        {
            get
            {
                // Created from the process instance on first access and reused afterwards; nothing
                // in the class resets it.
                if (_dbClient == null)
                {
                    _dbClient = new GalraNo.Data.DatabaseClient(
                        GalraNo.Core.InstanceMgr.ProcessInstance
                    );
                }
                return _dbClient;
            }
        }

        private static string BuildInList(string values, string prefix, List<GalraNo.Data.SmartParam> paramsColl)
        {
            List<string> names = new List<string>();
            if (values != null)
            {
                foreach (string value in values.Split(','))
                {
                    string name = prefix + names.Count;
                    names.Add(name);
                    paramsColl.Add(new GalraNo.Data.SmartParam(name, value.Trim().Trim('\'').Trim()));
                }
            }
            return string.Join(", ", names);
        }

        #region public functions

        /// <summary>
        /// Returns charges joined to their encounter that match encounter status, anesthesia
        /// billing flag and practice, with a begin date of service from FromDate to ToDate; BETWEEN
        /// includes both ends.
        /// </summary>
        public DataSet getConcurrentData(ConcurrentDataParams CDP)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("select c.source_id, c.charge_id, c.service_item_id, c.service_item_lib_id, c.practice_id, c.rendering_id, c.anesthesia_billing_ind, c.begin_date_of_service,  ");
            sb.AppendFormat("c.end_date_of_service, c.start_time, c.stop_time,pe.enc_status, pe.rendering_provider_id, c.medical_director_id,pe.cob1_payer_id, ");
            sb.AppendFormat("c.modifier_1, c.modifier_2, c.modifier_3, c.modifier_4 ");
            sb.AppendFormat("from charges c ");
            sb.AppendFormat("inner join patient_encounter pe on c.source_id = pe.enc_id ");
            sb.AppendFormat("where pe.enc_status = @enc_status and c.anesthesia_billing_ind = @anesthesia_billing_ind ");
            sb.AppendFormat("and c.begin_date_of_service between @from_date and @to_date ");
            sb.AppendFormat("and c.practice_id = @practice_id");

            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            paramsColl.Add(new GalraNo.Data.SmartParam("@enc_status", CDP.EncStatus));
            paramsColl.Add(new GalraNo.Data.SmartParam("@anesthesia_billing_ind", CDP.AnesthesiaBillingInd));
            paramsColl.Add(new GalraNo.Data.SmartParam("@from_date", CDP.FromDate));
            paramsColl.Add(new GalraNo.Data.SmartParam("@to_date", CDP.ToDate));
            paramsColl.Add(new GalraNo.Data.SmartParam("@practice_id", CDP.PracticeId));
            DataSet dt = new DataSet();
            GalraNo.Data.SmartDataTable rs = new GalraNo.Data.SmartDataTable(
                sb.ToString(),
                dbClient,
                paramsColl.ToArray()
            );
            // Returns the DataSet that owns the loaded table rather than the table, as every query
            // method here does.
            dt = rs.DataTable.DataSet;
            return dt;

        }

        /// <summary>
        /// Selects the same charge columns as getConcurrentData plus amount and anesthesia units,
        /// but by a comma list of encounter ids instead of the filter values.
        /// </summary>
        public DataSet GetEncConcurrentData(string Encounters)
        {
            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("select c.source_id, c.charge_id, c.service_item_id, c.service_item_lib_id, c.practice_id, c.rendering_id, c.anesthesia_billing_ind, c.begin_date_of_service,  ");
            sb.AppendFormat("c.end_date_of_service, c.start_time, c.stop_time,pe.enc_status, pe.rendering_provider_id, c.medical_director_id,pe.cob1_payer_id, ");
            sb.AppendFormat("c.modifier_1, c.modifier_2, c.modifier_3, c.modifier_4, c.amt, c.anesthesia_units ");
            sb.AppendFormat("from charges c ");
            sb.AppendFormat("inner join patient_encounter pe on c.source_id = pe.enc_id ");
            // BuildInList adds its parameters to paramsColl here, which must happen before
            // paramsColl.ToArray() below or the placeholders would have no values.
            sb.AppendFormat("where c.source_id in (" + BuildInList(Encounters, "@enc_id", paramsColl) + ")");

            DataSet dt = new DataSet();
            GalraNo.Data.SmartDataTable rs = new GalraNo.Data.SmartDataTable(
                sb.ToString(),
                dbClient,
                paramsColl.ToArray()
            );
            dt = rs.DataTable.DataSet;
            return dt;

        }

        /// <summary>
        /// Reads the service-item option rows of one audit library config id, including three
        /// timespan bands, each with its own minutes per unit.
        /// </summary>
        public DataSet GetSIMoptData(string ConfigId)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("select library_id, ac_audit_lib_config_id, from_sim, to_sim, use_anes_unit_ind, anes_min_per_unit, override_unit_price, ");
            sb.AppendFormat("min_per_unit_timespan_ind,timespan_1_from, timespan_1_to, minutes_per_unit_1	, timespan_2_from,	timespan_2_to, minutes_per_unit_2, timespan_3_from, timespan_3_to, minutes_per_unit_3, flat_rate_ind, exempt_con_ind, override_unit_price,contract_sim_allwd, contract_adj_ind, contract_trans_code, contract_sim_exempt, anes_sim_price_type ");
            sb.AppendFormat("from Anes_Con_Audit_sim_opts ");
            sb.AppendFormat("where ac_audit_lib_config_id = @ConfigId");

            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            paramsColl.Add(new GalraNo.Data.SmartParam("@ConfigId", ConfigId));
            DataSet dt = new DataSet();
            GalraNo.Data.SmartDataTable rs = new GalraNo.Data.SmartDataTable(
                sb.ToString(),
                dbClient,
                paramsColl.ToArray()
            );
            dt = rs.DataTable.DataSet;
            return dt;

        }

        /// <summary>
        /// Packs the ids into one XML string and passes it as the only argument to
        /// ng_Enc_Overlapping_Data. Two ids give
        /// &lt;encIDs&gt;&lt;enc&gt;id1&lt;/enc&gt;&lt;enc&gt;id2&lt;/enc&gt;&lt;/encIDs&gt;; an
        /// empty list gives an empty encIDs element.
        /// </summary>
        public DataSet GetEncOverlappingData(List<Guid> encIDs)
        {
            DataSet dt = new DataSet();

            System.Xml.Linq.XElement elem = new System.Xml.Linq.XElement("encIDs",
                   from i in encIDs
                   select new System.Xml.Linq.XElement("enc", i)
               );

            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            paramsColl.Add(new GalraNo.Data.SmartParam("@EncIds", elem.ToString()));
            GalraNo.Data.SmartDataTable rs = new GalraNo.Data.SmartDataTable(
                "exec ng_Enc_Overlapping_Data @EncIds",
                dbClient,
                paramsColl.ToArray()
            );
            dt = rs.DataTable.DataSet;
            return dt;

        }

        /// <summary>
        /// Returns config rows of the audit library linked to the practice through practice_misc,
        /// each left-joined to detail rows. A detail row matches either by config id or by library
        /// id together with the fixed config id in the join, and a config without details still
        /// appears with null detail columns. distinct drops repeated rows that the two join paths
        /// can produce.
        /// </summary>
        public DataSet GetAudLibDetailRules(string practiceId)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("select distinct alc.ac_audit_lib_id, alc.description, alc.eff_date, alc.exp_date, ald.parm_value,ald.parm_type, ald.ac_audit_lib_config_id ");
            sb.AppendFormat("from ac_audit_lib_config alc inner join practice_misc pm on pm.ac_audit_lib_id=alc.ac_audit_lib_id  ");
            sb.AppendFormat("left outer join ac_audit_lib_detail ald on (alc.ac_audit_lib_config_id=ald.ac_audit_lib_config_id or (alc.ac_audit_lib_id=ald.ac_audit_lib_id and ald.ac_audit_lib_config_id = '00000000-0000-0000-0000-000000000000')) ");
            sb.AppendFormat("where pm.practice_id=@practice_id");

            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            paramsColl.Add(new GalraNo.Data.SmartParam("@practice_id", practiceId));
            DataSet dt = new DataSet();
            GalraNo.Data.SmartDataTable rs = new GalraNo.Data.SmartDataTable(
                              sb.ToString(),
                              dbClient,
                              paramsColl.ToArray()
                          );

            dt = rs.DataTable.DataSet;
            return dt;
        }

        /// <summary>
        /// Returns the full config settings (modifiers, unit price, percentages, rounding, contract
        /// values) for the practice's audit library; unlike GetAudLibDetailRules there is no detail
        /// join.
        /// </summary>
        public DataSet GetAudLibConfigRules(string practiceId)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("select alc.ac_audit_lib_id, alc.default_unit_price, alc.ac_audit_lib_config_id, alc.description, alc.eff_date, alc.exp_date,alc.default_ind, alc.default_selfpay_ind, alc.md_performing_mod, alc.md_direct_one_mod, alc.crna_direct_one_mod, alc.md_two_to_four_mod, ");
            sb.AppendFormat("alc.crna_two_to_four_mod, alc.md_over_five_mod, alc.crna_over_five_mod, alc.base_unit_reduction, alc.crna_non_direct_mod, alc.max_concurrent_procs, ");
            sb.AppendFormat("alc.same_start_stop_ind, alc.crna_multi_proc_ind, alc.md_direct_render_ind,  alc.md_chrg_Perc, alc.crna_chrg_Perc, alc.inprogress_convert_holddays, alc.min_per_unit_spl_MD, alc.min_per_unit_spl_CRNA, alc.min_per_unit_spl_AnesAst, alc.anes_round_cd, alc.contract_allwd_unit_price, alc.contract_trans_code ");
            sb.AppendFormat("from ac_audit_lib_config alc inner join practice_misc pm on pm.ac_audit_lib_id=alc.ac_audit_lib_id  ");
            sb.AppendFormat("where pm.practice_id=@practice_id");

            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            paramsColl.Add(new GalraNo.Data.SmartParam("@practice_id", practiceId));
            DataSet dt = new DataSet();
            GalraNo.Data.SmartDataTable rs = new GalraNo.Data.SmartDataTable(
                              sb.ToString(),
                              dbClient,
                              paramsColl.ToArray()
                          );

            dt = rs.DataTable.DataSet;
            return dt;
        }

        /// <summary>
        /// Sets enc_status to 'U', the column getConcurrentData filters on, so the encounter no
        /// longer matches a filter with another status.
        /// </summary>
        public void UpdateEncounter(String encID)
        {
            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            paramsColl.Add(new GalraNo.Data.SmartParam("@enc_id", encID));
            dbClient.ExecuteNonQuery(
                "update patient_encounter set enc_status = 'U' where enc_id = @enc_id",
                paramsColl.ToArray()
            );
        }

        /// <summary>
        /// Reads one config's default unit price. isnull turns a stored null into 0, and
        /// Convert.ToDecimal turns a null scalar into 0 as well.
        /// </summary>
        public decimal GetDefaultUnitPrice(String ConfigId)
        {
            decimal DefaultPrice = 0.0m;

            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            paramsColl.Add(new GalraNo.Data.SmartParam("@ConfigId", ConfigId));
            DefaultPrice = Convert.ToDecimal(dbClient.ExecuteScalar(
                "select isnull(default_unit_price,0) default_unit_price  from ac_audit_lib_config where ac_audit_lib_config_id = @ConfigId",
                paramsColl.ToArray()
            ));

            return DefaultPrice;
        }

        /// <summary>
        /// Returns modifier rows still active (delete_ind 'N') for a comma list of library ids,
        /// including series ranges and exception mode.
        /// </summary>
        public DataSet GetModifier(string sLibId)
        {
            DataSet oModifier = new DataSet();

            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("select library_id, anes_modifier, mod_change_code, unit_value, claim_mod_sim_type, encounter_in_series_from, encounter_in_series_to,sim_exception_mode, AnesConFunc ");
            sb.AppendFormat("from anes_modifier_mstr  ");
            sb.AppendFormat("WHERE library_id in  (" + BuildInList(sLibId, "@library_id", paramsColl) + ") ");
            sb.AppendFormat("and delete_ind = 'N'  ");


            GalraNo.Data.SmartDataTable rs = new GalraNo.Data.SmartDataTable(
                              sb.ToString(),
                              dbClient,
                              paramsColl.ToArray()
                          );
            oModifier = rs.DataTable.DataSet;
            return oModifier;
        }

        /// <summary>
        /// Returns modifier edit options for a comma list of library ids; unlike GetModifier there
        /// is no delete flag filter.
        /// </summary>
        public DataSet getAnesModEditOpts(string sLibId)
        {
            DataSet dt;
            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("SELECT library_id,code, anes_modifier, mod_edit_code ");
            sb.AppendFormat("FROM anes_mod_edit_options ");
            sb.AppendFormat("WHERE library_id in  (" + BuildInList(sLibId, "@library_id", paramsColl) + ") ");

            GalraNo.Data.SmartDataTable rs = new GalraNo.Data.SmartDataTable(
                              sb.ToString(),
                              dbClient,
                              paramsColl.ToArray()
                          );
            dt = rs.DataTable.DataSet;
            return dt;
        }

        /// <summary>
        /// Reads the MD and CRNA modifier columns of one config; passing true for bPatAge adds
        /// pat_age_enabled_ind, so callers that read that column must pass true.
        /// </summary>
        public DataSet getConMod(string iconfig, Boolean bPatAge)
        {
            DataSet dt;

            StringBuilder sb = new StringBuilder();

            Guid results;
            // Text that does not parse as a GUID is replaced by Guid.Empty's text, so only
            // GUID-formatted text is placed into the query below, which inlines the id instead of
            // binding it.
            if (!Guid.TryParse(iconfig, out results))
            {
                iconfig = Guid.Empty.ToString();//set empty guid
            }
            sb.AppendFormat("SELECT ");

            if (bPatAge)
            {
                sb.AppendFormat("md_performing_mod,md_over_five_mod,md_two_to_four_mod,md_direct_one_mod,crna_direct_one_mod,crna_non_direct_mod,crna_two_to_four_mod,crna_over_five_mod,pat_age_enabled_ind ");
            }
            else
            {
                sb.AppendFormat("md_performing_mod,md_over_five_mod,md_two_to_four_mod,md_direct_one_mod,crna_direct_one_mod,crna_non_direct_mod,crna_two_to_four_mod,crna_over_five_mod ");

            }
            sb.AppendFormat("FROM ac_audit_lib_config ");
            sb.AppendFormat("WHERE ac_audit_lib_config_id='" + iconfig + "'");
            // Empty parameter list, because the config id is part of the SQL text.
            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            GalraNo.Data.SmartDataTable rs = new GalraNo.Data.SmartDataTable(
                              sb.ToString(),
                              dbClient,
                              paramsColl.ToArray()
                          );
            dt = rs.DataTable.DataSet;

            return dt;
        }

        /// <summary>
        /// Places the split charge directly after its source charge in the encounter's sequence.
        /// Example: source seq_nbr 3 with charges at 4 and 5; the first update moves those to 5 and
        /// 6, then the split charge gets 4. Shifting must come first to free slot 4, otherwise two
        /// charges would share it.
        /// </summary>
        public void updateSeqNbrs(string encID, string srcChgID, string splitChgID)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("select seq_nbr from charges where charge_id = @charge_id");
            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            paramsColl.Add(new GalraNo.Data.SmartParam("@charge_id", srcChgID));
            int seq_nbr = 0;
            // TryParse leaves seq_nbr at 0 when the value does not parse, and 0 skips both
            // updates.
            int.TryParse(dbClient.ExecuteScalar(
                  sb.ToString(), paramsColl.ToArray()).ToString(),
                  out seq_nbr
            );
            if (seq_nbr > 0)
            {
                sb = new StringBuilder();
                // Only charges of the same encounter after the source are shifted; the source
                // keeps its number.
                sb.AppendFormat("update charges set seq_nbr = seq_nbr + 1 where source_id = @source_id and seq_nbr > @seq_nbr");
                paramsColl = new List<GalraNo.Data.SmartParam>();
                paramsColl.Add(new GalraNo.Data.SmartParam("@source_id", encID));
                paramsColl.Add(new GalraNo.Data.SmartParam("@seq_nbr", seq_nbr));
                dbClient.ExecuteNonQuery(sb.ToString(), paramsColl.ToArray());

                sb = new StringBuilder();
                // The new number is computed in SQL from the bound source number, so it is source
                // plus one whatever the split charge held after the shift.
                sb.AppendFormat("update charges set seq_nbr = @seq_nbr + 1 where source_id = @source_id and charge_id = @charge_id");
                paramsColl = new List<GalraNo.Data.SmartParam>();
                paramsColl.Add(new GalraNo.Data.SmartParam("@seq_nbr", seq_nbr));
                paramsColl.Add(new GalraNo.Data.SmartParam("@source_id", encID));
                paramsColl.Add(new GalraNo.Data.SmartParam("@charge_id", splitChgID));
                dbClient.ExecuteNonQuery(sb.ToString(), paramsColl.ToArray());
            }
        }

        /// <summary>
        /// Sums paid plus adjusted amounts on posted transactions (post_ind 'Y') for a comma list
        /// of charge ids; a null amount in either column counts as 0.
        /// </summary>
        public decimal GetPriorTransactionAmount(string sCharges)
        {
            decimal dresult = 0.0m;
            List<GalraNo.Data.SmartParam> paramsColl = new List<GalraNo.Data.SmartParam>();
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("SELECT sum(isnull(td.paid_amt,0) + isnull(td.adj_amt,0)) ");
            sb.AppendFormat("FROM trans_detail td, transactions t ");
            sb.AppendFormat("WHERE t.trans_id = td.trans_id and td.charge_id in (" + BuildInList(sCharges, "@charge_id", paramsColl) + ") ");
            sb.AppendFormat("AND t.post_ind = 'Y'");
            DataSet dt = new DataSet();
            // Any failure, including a null sum that cannot convert to decimal, yields 0, so a
            // caller sees the same 0 for errors and for charges with nothing posted.
            try
            {
                dresult = Convert.ToDecimal(dbClient.ExecuteScalar(
                        sb.ToString(),
                        paramsColl.ToArray()
                    ));
            }
            catch
            {
                dresult = 0.0m;
            }
            return dresult;
        }

        #endregion
    }
}
