/*
 * Computes anesthesia billing units and per-unit settings for a charge from audit-library
 * configuration tables fetched per practice. The public unit entry points build a one-row table of
 * service dates and primary payer and pass it to getConcurrencyConfigurationID to pick a
 * configuration. They then read that configuration's SIM option rows, matching the SIM code
 * against zero-padded from/to ranges. The unit calculators funnel into GetAnesUnitsByRounding,
 * which chooses between the library and payer rounding codes. Results flow back mostly through ref
 * and out parameters, while GetAuditData_SlNbr separately numbers the encounters in a batch of
 * audit rows.
 */
using GalraNo.Core.Concurrency.BusinessRules;
using GalraNo.Data.Data_Access.ACP;
using System;
using System.Data;
using System.Globalization;
using System.Linq;

namespace GalraNo.Shared.Concurrency.common
{
    /// <summary>
    /// Contains methods for common operations related to audit and load.
    /// </summary>
    public class NGConcurrencyCommon
    {
        /// <summary>
        /// Gets overridden anesthesia rate unit per minute.
        /// </summary>
        /// <param name="BSD">Begin date of service.</param>
        /// <param name="ESD">End date of service.</param>
        /// <param name="EncPayerID">Encoded Patient insurance payer Id.</param>
        /// <param name="SIM">Service Item Maintenance.</param>
        /// <param name="PracticeId">Practice Identifier.</param>
        /// <param name="OverrideUnitPrice">Upon out parameter contains override unit price.</param>
        /// <param name="DefaultUnitPrice">Upon output paramter contains default unit price.</param>
        /// <param name="ProvSpecialityCode">Contains provider speciality code.</param>
        /// <param name="AL_RoundCd">Contains Payer rounding code.</param>
        /// <returns>returns Anesthesia rate unit per minute.</returns>
        public string GetAnesMinPerUnit(string BSD, string ESD, string EncPayerID, string SIM, string PracticeId, ref decimal OverrideUnitPrice, ref decimal DefaultUnitPrice, string ProvSpecialityCode, ref string AL_RoundCd)
        {
            // Returns the minutes-per-unit text from the matching SIM option row, or a
            // specialty-specific value from the configuration row when the SIM row gives none;
            // returns "0" when no configuration applies. OverrideUnitPrice and AL_RoundCd change
            // only on the paths that set them, so callers otherwise get back their own incoming
            // values, while DefaultUnitPrice is replaced whenever a configuration is found.
            string AnesMinPerUnit = string.Empty;

            // Both rule sets are loaded for the whole practice and narrowed to this charge in
            // memory below; only Tables[0] of each is read.
            NGConcurrencyAuditDataAccess objNGConcurrencyAuditDataAccess = new NGConcurrencyAuditDataAccess();
            DataSet dsConfigRules = new DataSet();
            DataSet dsACDetail = new DataSet();
            //Get AudLibConfig and Details
            dsConfigRules = objNGConcurrencyAuditDataAccess.GetAudLibConfigRules(PracticeId);
            dsACDetail = objNGConcurrencyAuditDataAccess.GetAudLibDetailRules(PracticeId);

            DataSet dsSIMData;

            // getConcurrencyConfigurationID reads a DataRow, so the dates and payer are wrapped in
            // a one-row table with the three column names it looks up; dates are expected as
            // yyyyMMdd digits because that method compares them with Convert.ToInt64.
            DataTable dtEncPayerID = new DataTable();
            dtEncPayerID.Columns.Add("begin_date_of_service", typeof(string));
            dtEncPayerID.Columns.Add("end_date_of_service", typeof(string));
            dtEncPayerID.Columns.Add("cob1_payer_id", typeof(string));
            DataRow drEncPayerID = dtEncPayerID.NewRow();
            drEncPayerID["begin_date_of_service"] = BSD;
            drEncPayerID["end_date_of_service"] = ESD;
            drEncPayerID["cob1_payer_id"] = EncPayerID;
            dtEncPayerID.Rows.Add(drEncPayerID);

            string AuditLibConfigurationID = getConcurrencyConfigurationID(drEncPayerID, dsConfigRules.Tables[0], dsACDetail.Tables[0]);
            // An empty result means no self-pay, payer or default configuration covers the dates;
            // the early "0" also leaves DefaultUnitPrice untouched.
            if (string.IsNullOrEmpty(AuditLibConfigurationID))
            {
                return "0";//No valid AuditLib Configuration ID
            }

            dsSIMData = objNGConcurrencyAuditDataAccess.GetSIMoptData(AuditLibConfigurationID);

            // Only the first SIM option row whose inclusive range holds the SIM is used. Padding
            // both sides to nine characters with leading zeros makes the string comparison follow
            // numeric order for all-digit codes up to nine long, e.g. "1234" becomes "000001234"
            // and falls between "000001000" and "000002000".
            foreach (DataRow drMinperUnit in dsSIMData.Tables[0].Rows)
            {
                SIM = SIM.PadLeft(9, '0');
                //Check if SIM gets fit in the Audit Library SIM Range.
                if (SIM.CompareTo(drMinperUnit["from_sim"].ToString().Trim().PadLeft(9, '0')) >= 0 && SIM.CompareTo(drMinperUnit["to_sim"].ToString().Trim().PadLeft(9, '0')) <= 0)
                {
                    AnesMinPerUnit = drMinperUnit["anes_min_per_unit"].ToString();

                    // A blank override_unit_price leaves the caller's OverrideUnitPrice unchanged;
                    // otherwise the text must convert to decimal.
                    if (!string.IsNullOrEmpty(drMinperUnit["override_unit_price"].ToString()))
                    {
                        OverrideUnitPrice = Convert.ToDecimal(drMinperUnit["override_unit_price"].ToString());
                    }
                    break;
                }
            }

            // A missing, non-numeric, zero or negative minutes value parses to at most zero and
            // switches to the specialty fallback below.
            int iminPerUnit = 0;
            int.TryParse(AnesMinPerUnit, out iminPerUnit);

            if (iminPerUnit <= 0)
            {
                DataTable dtACDetail = dsACDetail.Tables[0];
                // Indexing [0] requires a configuration row with this id; quotes are doubled so
                // the id forms a valid filter literal.
                DataRow drConfig = dsConfigRules.Tables[0].Select("ac_audit_lib_config_id = '" + AuditLibConfigurationID.Replace("'", "''") + "'")[0];
                // new ACParmType() is 0, which is no defined member, so if no detail row matches
                // the specialty none of the branches below fire and AnesMinPerUnit keeps the SIM
                // row's value.
                ACParmType ParmType = new ACParmType();
                // The first detail row of the configuration's library whose trimmed parm_value
                // equals the specialty code decides the parameter type, e.g. parm_type "2" gives
                // ngCRNAspl; Enum.TryParse also accepts member names.
                foreach (DataRow drACDetail in dtACDetail.Select("ac_audit_lib_id = '" + drConfig["ac_audit_lib_id"].ToString().Replace("'", "''") + "'"))
                {
                    if (drACDetail["parm_value"].ToString().Trim().Equals(ProvSpecialityCode))
                    {
                        Enum.TryParse<ACParmType>(drACDetail["parm_type"].ToString(), out ParmType);
                        break;
                    }
                }

                DataTable dtConfigRules = dsConfigRules.Tables[0];
                // Only the medical-direction, CRNA and anesthesia-assistant types have per-unit
                // columns; other parameter types leave AnesMinPerUnit as it was.
                if (ParmType == ACParmType.ngACMedDirSpl)
                {
                    // These values come from the row for AuditLibConfigurationID.
                    AnesMinPerUnit = drConfig["min_per_unit_spl_MD"].ToString();
                }
                else if (ParmType == ACParmType.ngCRNAspl)
                {
                    AnesMinPerUnit = drConfig["min_per_unit_spl_CRNA"].ToString();
                }
                else if (ParmType == ACParmType.ngCRNAAssistSpl)
                {
                    AnesMinPerUnit = drConfig["min_per_unit_spl_AnesAst"].ToString();
                }
                // The library rounding code is reported to the caller only on this fallback path.
                AL_RoundCd = drConfig["anes_round_cd"].ToString();
            }

            // Set for every found configuration, whichever path produced the minutes value.
            DefaultUnitPrice = objNGConcurrencyAuditDataAccess.GetDefaultUnitPrice(AuditLibConfigurationID);

            return AnesMinPerUnit;
        }

        /// <summary>
        /// Calculates Time Span in Minutes.
        /// </summary>
        /// <param name="BeginDate">Service start date.</param>
        /// <param name="EndDate">Service end date.</param>
        /// <param name="StartTime">Start Time.</param>
        /// <param name="StopTime">Stop Time.</param>
        /// <returns>Returns Total time.</returns>
        public double CalTotalmins(string BeginDate, string EndDate, string StartTime, string StopTime)
        {
            // Combines each date with its time in "yyyyMMdd HHmm" form and returns the difference
            // in minutes, e.g. start 0930 and stop 1115 on the same date give 105. A stop on the
            // next day needs EndDate advanced, otherwise the result is negative; ParseExact throws
            // FormatException for text that does not match exactly, such as a time without its
            // leading zero like "930".
            double StartTimespanIndays = 0.00;

            DateTime startDateTime = DateTime.ParseExact(BeginDate + " " + StartTime, "yyyyMMdd HHmm", CultureInfo.InvariantCulture);
            DateTime endDateTime = DateTime.ParseExact(EndDate + " " + StopTime, "yyyyMMdd HHmm", CultureInfo.InvariantCulture);
            StartTimespanIndays = (endDateTime - startDateTime).TotalMinutes;

            return StartTimespanIndays;
        }

        /// <summary>
        /// Get Calculated Anesthesia Units.
        /// </summary>
        /// <param name="BSD">Encounter start date.</param>
        /// <param name="ESD">Encounter end date.</param>
        /// <param name="ValidMins">Anesthesia minutes.</param>
        /// <param name="EncPayerID">Encoded patient insurance payer id.</param>
        /// <param name="SIM">Service Item Maintenance.</param>
        /// <param name="PracticeId">Practice Id.</param>
        /// <param name="ProvSpecialityCode">Specialty Code.</param>
        /// <param name="Payer_RoundCd">Payer rounding code.</param>
        /// <param name="Payer_MinPerUnit">Payer Minutes pe unit.</param>
        /// <param name="OverrideUnitPrice">Unit price.</param>
        /// <param name="DefaultUnitPrice">Defaultunit price.</param>
        /// <param name="FlatRateInd">Flat rate indicator.</param>
        /// <param name="OverrideAllowedUnitPrice">Contract allowed amoun.</param>
        /// <param name="ContractSIMTransCode">Contract SIM transaction code.</param>
        /// <returns>Returns calculated Enesthesia Units.</returns>
        public double GetCalculatedUnits(string BSD, string ESD, int ValidMins, string EncPayerID, string SIM,
            string PracticeId, string ProvSpecialityCode, ref string Payer_RoundCd, int Payer_MinPerUnit,
            ref decimal OverrideUnitPrice, ref decimal DefaultUnitPrice, ref char FlatRateInd,
            ref string OverrideAllowedUnitPrice, ref string ContractSIMTransCode)
        {
            // Computes units from the matching SIM option row first, then from Payer_MinPerUnit
            // with rounding when that yields zero or less, and from Payer_MinPerUnit directly when
            // no configuration applies. Iff_Payer_RoundCd keeps the incoming payer code because
            // Payer_RoundCd is overwritten at the end with the library code when one exists,
            // letting the caller see the code actually in force.
            string AL_RoundCd = string.Empty;
            string Iff_Payer_RoundCd = string.Empty;
            string AuditLibID = string.Empty;
            double AnesUnits = 0;
            Iff_Payer_RoundCd = Payer_RoundCd;

            NGConcurrencyAuditDataAccess objNGConcurrencyAuditDataAccess = new NGConcurrencyAuditDataAccess();
            DataSet dsConfigRules = new DataSet();
            DataSet dsACDetail = new DataSet();
            //Get AudLibConfig and Details
            dsConfigRules = objNGConcurrencyAuditDataAccess.GetAudLibConfigRules(PracticeId);
            dsACDetail = objNGConcurrencyAuditDataAccess.GetAudLibDetailRules(PracticeId);
            //Get AuditLibConfigID based on Date and SIM
            DataSet dsSIMData;

            DataTable dtEncPayerID = new DataTable();
            dtEncPayerID.Columns.Add("begin_date_of_service", typeof(string));
            dtEncPayerID.Columns.Add("end_date_of_service", typeof(string));
            dtEncPayerID.Columns.Add("cob1_payer_id", typeof(string));
            DataRow drEncPayerID = dtEncPayerID.NewRow();
            drEncPayerID["begin_date_of_service"] = BSD;
            drEncPayerID["end_date_of_service"] = ESD;
            drEncPayerID["cob1_payer_id"] = EncPayerID;
            dtEncPayerID.Rows.Add(drEncPayerID);

            string AuditLibConfigurationID = getConcurrencyConfigurationID(drEncPayerID, dsConfigRules.Tables[0],
                dsACDetail.Tables[0]);

            // The ref values and DefaultUnitPrice are set only inside this branch; without a
            // configuration they are returned as passed.
            if (!string.IsNullOrEmpty(AuditLibConfigurationID))
            {
                DataTable dtConfigRules = dsConfigRules.Tables[0];
                // Setting RowFilter on DefaultView changes the table's shared view, so later
                // readers of dtConfigRules.DefaultView see it filtered to this id;
                // dvConfigRules[0] assumes at least one row survives the filter.
                DataView dvConfigRules = dtConfigRules.DefaultView;
                dvConfigRules.RowFilter = "ac_audit_lib_config_id = '" + AuditLibConfigurationID.Replace("'", "''") + "'";
                AuditLibID = dvConfigRules[0]["ac_audit_lib_id"].ToString();

                //Get Rounding Code
                AL_RoundCd = dvConfigRules[0]["anes_round_cd"].ToString();

                //Get Default Unit Price
                if (dvConfigRules[0]["default_unit_price"] != null && dvConfigRules[0]["default_unit_price"] != DBNull.Value)
                {
                    DefaultUnitPrice = Convert.ToDecimal(dvConfigRules[0]["default_unit_price"]);
                }
                else
                {
                    DefaultUnitPrice = 0;
                }

                DataTable dtACDetail = dsACDetail.Tables[0];

                DataView dvACDetail = dtACDetail.DefaultView;
                dvACDetail.RowFilter = "ac_audit_lib_id = '" + AuditLibID.Replace("'", "''") + "'";

                dsSIMData = objNGConcurrencyAuditDataAccess.GetSIMoptData(AuditLibConfigurationID);

                DataTable dtSIMopts = dsSIMData.Tables[0];

                // CalcUnitsBySIMOpts resets all four out values to 0, 'N' and empty strings before
                // searching, so they are replaced even when no SIM row matches.
                AnesUnits = Convert.ToDouble(CalcUnitsBySIMOpts(dtSIMopts, SIM, ValidMins, AL_RoundCd, Iff_Payer_RoundCd,
                    out OverrideUnitPrice, out FlatRateInd, out OverrideAllowedUnitPrice, out ContractSIMTransCode));
                // Zero units, whether from no matching SIM row or a row whose minutes round to
                // nothing, falls back to the payer's minutes per unit under the same rounding
                // codes; e.g. 38 minutes at Payer_MinPerUnit 15 under code "0" gives 3.
                if (AnesUnits <= 0)
                {
                    AnesUnits = Convert.ToDouble(GetAnesUnitsByRounding(ValidMins, Payer_MinPerUnit, AL_RoundCd, Iff_Payer_RoundCd));
                }
                if (!string.IsNullOrEmpty(AL_RoundCd))
                {
                    Payer_RoundCd = AL_RoundCd;
                }
            }
            else
            {
                // With no configuration AL_RoundCd is still empty, so the payer code, or "0" when
                // that is also empty, decides the rounding.
                AnesUnits = Convert.ToDouble(GetAnesUnitsByRounding(ValidMins, Payer_MinPerUnit, AL_RoundCd, Iff_Payer_RoundCd));
            }
            return AnesUnits;
        }

        /// <summary>
        /// Calculate Anestesia units by settings.
        /// </summary>
        /// <param name="dvConfigRules">Audit Library configuration rules</param>
        /// <param name="dvCALDetail">Calcualted anesthesia configuration rules.</param>
        /// <param name="ProvSplCode">Provider Specialty Code.</param>
        /// <param name="SIM">Service Item Maintenance.</param>
        /// <param name="Time">Anesthesia time.</param>
        /// <param name="AL_RoundCd">Round codeof Audit Library.</param>
        /// <param name="Payer_RoundCd">Patient insurance payers round code.</param>
        /// <returns>Returns calculated units.</returns>
        private decimal CalcUnitsBySpeciality(DataView dvConfigRules, DataView dvCALDetail, string ProvSplCode,
            string SIM, int Time, string AL_RoundCd, string Payer_RoundCd)
        {
            // Picks minutes per unit from the configuration view's first row according to the
            // parameter type of the first detail row whose trimmed parm_value equals ProvSplCode,
            // then rounds Time with it. Returns 0 when no detail row matches, the type has no
            // per-unit column or the configured value is 0 or less.
            int iMinPU = 0;
            decimal dUnits = 0;
            ACParmType ParmType = new ACParmType();
            foreach (DataRowView drowACDetail in dvCALDetail)
            {
                if (drowACDetail["parm_value"].ToString().Trim() == ProvSplCode)
                {
                    Enum.TryParse<ACParmType>(drowACDetail["parm_type"].ToString(), out ParmType);
                    break;
                }
            }
            if (ParmType == ACParmType.ngACMedDirSpl)
            {
                // Only row 0 is read, so dvConfigRules must already be filtered to the chosen
                // configuration, and the column must hold a number for Convert.ToInt32.
                iMinPU = Convert.ToInt32(dvConfigRules[0]["min_per_unit_spl_MD"]); //AnesMinPerUnit
            }
            else if (ParmType == ACParmType.ngCRNAspl)
            {
                iMinPU = Convert.ToInt32(dvConfigRules[0]["min_per_unit_spl_CRNA"]);
            }
            else if (ParmType == ACParmType.ngCRNAAssistSpl)
            {
                iMinPU = Convert.ToInt32(dvConfigRules[0]["min_per_unit_spl_AnesAst"]);
            }

            if (iMinPU > 0)
            {
                //Calculate Anesthesia Units
                dUnits = GetAnesUnitsByRounding(Time, iMinPU, AL_RoundCd, Payer_RoundCd);
            }
            return dUnits;
        }

        /// <summary>
        /// Calculates units based on SIM Codes.
        /// </summary>
        /// <param name="dtSIMopts">Datatable with SIM options.</param>
        /// <param name="SIM">Service Item Maintenance.</param>
        /// <param name="Time">Anesthesia time.</param>
        /// <param name="AL_RoundCd">Audit Library rounding code.</param>
        /// <param name="Payer_RoundCd">Patient insurance payer round code.</param>
        /// <param name="OverrideUnitPrice">Contract unit rate.</param>
        /// <param name="FlatRateInd">Flat rate indicator.</param>
        /// <param name="OverrideAllowedUnitPrice">Contract allowed amount.</param>
        /// <param name="ContractSIMTransCode">Contract SIM transaction code based on two digits zip code.</param>
        /// <returns>Returns calculated units based on SIM codes.</returns>
        private decimal CalcUnitsBySIMOpts(DataTable dtSIMopts, string SIM, int Time, string AL_RoundCd, string Payer_RoundCd, out decimal OverrideUnitPrice, out char FlatRateInd, out string OverrideAllowedUnitPrice, out string ContractSIMTransCode)
        {
            // Finds the first SIM option row whose inclusive padded range holds SIM and returns
            // its units at that row's anes_min_per_unit; with no match every out value keeps the
            // default set below and 0 is returned.
            decimal dUnits = 0;
            int iMinPU = 0;
            OverrideUnitPrice = 0;
            // 'N' is the flat-rate result unless the matched row says otherwise.
            FlatRateInd = 'N';
            OverrideAllowedUnitPrice = string.Empty;
            ContractSIMTransCode = string.Empty;

            foreach (DataRow drMinperUnit in dtSIMopts.Rows)
            {
                SIM = SIM.PadLeft(9, '0');
                //Check if SIM gets fit in the Audit Library SIM Range.
                if (SIM.CompareTo(drMinperUnit["from_sim"].ToString().Trim().PadLeft(9, '0')) >= 0 && SIM.CompareTo(drMinperUnit["to_sim"].ToString().Trim().PadLeft(9, '0')) <= 0)
                {
                    if (!string.IsNullOrEmpty(drMinperUnit["override_unit_price"].ToString()))
                    {
                        OverrideUnitPrice = Convert.ToDecimal(drMinperUnit["override_unit_price"].ToString());
                    }

                    // The contract allowed amount and transaction code are copied only when
                    // contract_adj_ind is Y in either case, and only when non-blank, so blank
                    // columns keep the empty-string defaults.
                    if (drMinperUnit["contract_adj_ind"].ToString() == "Y" || drMinperUnit["contract_adj_ind"].ToString() == "y")
                    {
                        if (!string.IsNullOrEmpty(drMinperUnit["contract_sim_allwd"].ToString()))
                        {
                            OverrideAllowedUnitPrice = drMinperUnit["contract_sim_allwd"].ToString();
                        }

                        if (!string.IsNullOrEmpty(drMinperUnit["contract_trans_code"].ToString()))
                        {
                            ContractSIMTransCode = drMinperUnit["contract_trans_code"].ToString();
                        }
                    }

                    // anes_sim_price_type decides flat rate: 1 sets 'Y', any other number keeps
                    // 'N', and only a blank price type defers to flat_rate_ind, whose text must be
                    // exactly one character for Convert.ToChar.
                    if (!string.IsNullOrEmpty(drMinperUnit["anes_sim_price_type"].ToString()) && Convert.ToInt32(drMinperUnit["anes_sim_price_type"]) == 1)
                    {
                        FlatRateInd = 'Y';
                    }
                    else if (string.IsNullOrEmpty(drMinperUnit["anes_sim_price_type"].ToString()))
                    {
                        FlatRateInd = Convert.ToChar(drMinperUnit["flat_rate_ind"].ToString());
                    }
                    // anes_min_per_unit has no blank check, so the matched row must hold a number
                    // here; a value of 0 yields 0 units through GetAnesUnitsByRounding.
                    iMinPU = Convert.ToInt32(drMinperUnit["anes_min_per_unit"]);

                    dUnits = GetAnesUnitsByRounding(Time, iMinPU, AL_RoundCd, Payer_RoundCd);
                    break;
                }
            }
            return dUnits;
        }

        /// <summary>
        /// Calculates Units by time span.
        /// </summary>
        /// <param name="dtSIMopts">Datatabel with SIM options.</param>
        /// <param name="SIM">Service Item Maintenance.</param>
        /// <param name="TotalTime">Anesthesia time.</param>
        /// <param name="AL_RoundCd">Audit Library rounding code.</param>
        /// <param name="Payer_RoundCd">Patient insurance payer round code.</param>
        /// <param name="MinsLeft">Number of anesthesia minutes.</param>
        /// <returns>Returns calculated units by time span.</returns>
        private decimal CalcUnitsByTimespan(DataTable dtSIMopts, string SIM, int TotalTime, string AL_RoundCd, string Payer_RoundCd, out int MinsLeft)
        {
            // Splits TotalTime across up to three consecutive time spans from the first SIM option
            // row whose range holds SIM, rounding each span's minutes with that span's own minutes
            // per unit and summing the results. Each span's length is its to minus its from, and a
            // blank column counts as 0, so a span without a positive length is skipped.
            decimal dUnits = 0;
            int iAnesMins = 0; //Remaining Anes Mins
            int TSP_1_FromTimeInMins = 0; // From timespan in Mintues.
            int TSP_1_ToTimeInMins = 0; // To timespan in Mintues.
            int TSP_1_To_From = 0; // Time within timespan in Mintues.
            int TSP_2_To_From = 0;
            int TSP_3_To_From = 0;
            int TS_MinPerUnit = 0; //Minutes per unit.
            int TSP_2_FromTimeInMins = 0;
            int TSP_2_ToTimeInMins = 0;
            int TSP_2_MinPerUnit = 0;
            int TSP_3_FromTimeInMins = 0;
            int TSP_3_ToTimeInMins = 0;
            int TSP_3_MinPerUnit = 0;

            decimal subUnits = 0;

            iAnesMins = TotalTime;
            MinsLeft = 0;
            foreach (DataRow drMinperUnit in dtSIMopts.Rows)
            {
                SIM = SIM.PadLeft(9, '0');
                //Check if SIM gets fit in the Audit Library SIM Range.
                if (SIM.CompareTo(drMinperUnit["from_sim"].ToString().Trim().PadLeft(9, '0')) >= 0 && SIM.CompareTo(drMinperUnit["to_sim"].ToString().Trim().PadLeft(9, '0')) <= 0)
                {
                    if (!string.IsNullOrWhiteSpace(drMinperUnit["timespan_1_from"].ToString()))
                    {
                        TSP_1_FromTimeInMins = Convert.ToInt32(drMinperUnit["timespan_1_from"]);
                    }
                    if (!string.IsNullOrWhiteSpace(drMinperUnit["timespan_1_to"].ToString()))
                    {
                        TSP_1_ToTimeInMins = Convert.ToInt32(drMinperUnit["timespan_1_to"]);
                    }
                    if (!string.IsNullOrWhiteSpace(drMinperUnit["minutes_per_unit_1"].ToString()))
                    {
                        TS_MinPerUnit = Convert.ToInt32(drMinperUnit["minutes_per_unit_1"]);
                    }
                    if (!string.IsNullOrWhiteSpace(drMinperUnit["timespan_2_from"].ToString()))
                    {
                        TSP_2_FromTimeInMins = Convert.ToInt32(drMinperUnit["timespan_2_from"]);
                    }
                    if (!string.IsNullOrWhiteSpace(drMinperUnit["timespan_2_to"].ToString()))
                    {
                        TSP_2_ToTimeInMins = Convert.ToInt32(drMinperUnit["timespan_2_to"]);
                    }
                    if (!string.IsNullOrWhiteSpace(drMinperUnit["minutes_per_unit_2"].ToString()))
                    {
                        TSP_2_MinPerUnit = Convert.ToInt32(drMinperUnit["minutes_per_unit_2"]);
                    }
                    if (!string.IsNullOrWhiteSpace(drMinperUnit["timespan_3_from"].ToString()))
                    {

                        TSP_3_FromTimeInMins = Convert.ToInt32(drMinperUnit["timespan_3_from"]);
                    }
                    if (!string.IsNullOrWhiteSpace(drMinperUnit["timespan_3_to"].ToString()))
                    {
                        TSP_3_ToTimeInMins = Convert.ToInt32(drMinperUnit["timespan_3_to"]);
                    }
                    if (!string.IsNullOrWhiteSpace(drMinperUnit["minutes_per_unit_3"].ToString()))
                    {
                        TSP_3_MinPerUnit = Convert.ToInt32(drMinperUnit["minutes_per_unit_3"]);
                    }

                    // Worked example: TotalTime 100, span 1 from 0 to 60 at 15 per unit, span 2
                    // from 60 to 120 at 10, rounding code "3". Span 1: 100 > 60, so 60 minutes
                    // give 4 units and 40 remain. Span 2: 40 ≤ 60, so 40 minutes give 4 units,
                    // then 60 is subtracted, leaving -20. Span 3 is skipped, the total is 8 units
                    // and MinsLeft is -20.
                    TSP_1_To_From = TSP_1_ToTimeInMins - TSP_1_FromTimeInMins;
                    TSP_2_To_From = TSP_2_ToTimeInMins - TSP_2_FromTimeInMins;
                    TSP_3_To_From = TSP_3_ToTimeInMins - TSP_3_FromTimeInMins;

                    //First Minutes Unit calculations;
                    if (TSP_1_To_From > 0)
                    {
                        // When the minutes exceed the span, only the span's length is billed at
                        // this rate and the rest carries on; otherwise all remaining minutes are
                        // billed here.
                        if (iAnesMins > TSP_1_To_From)
                        {
                            subUnits = 0;
                            subUnits = GetAnesUnitsByRounding(TSP_1_To_From, TS_MinPerUnit, AL_RoundCd, Payer_RoundCd);
                            dUnits += subUnits;
                            iAnesMins -= TSP_1_To_From;
                        }
                        else if (iAnesMins > 0)
                        {
                            subUnits = 0;
                            subUnits = GetAnesUnitsByRounding(iAnesMins, TS_MinPerUnit, AL_RoundCd, Payer_RoundCd);
                            dUnits += subUnits;
                            // Subtracting the span length here drives iAnesMins to zero or below,
                            // and that is what ends the later span checks.
                            iAnesMins -= TSP_1_To_From;
                        }
                    }
                    //Second Minutes Unit calculations;
                    if (iAnesMins > 0 && TSP_2_To_From > 0)
                    {
                        if (iAnesMins > TSP_2_To_From)
                        {
                            subUnits = 0;
                            subUnits = GetAnesUnitsByRounding(TSP_2_To_From, TSP_2_MinPerUnit, AL_RoundCd, Payer_RoundCd);
                            dUnits += subUnits;
                            iAnesMins -= TSP_2_To_From;
                        }
                        else if (iAnesMins > 0)
                        {
                            subUnits = 0;
                            subUnits = GetAnesUnitsByRounding(iAnesMins, TSP_2_MinPerUnit, AL_RoundCd, Payer_RoundCd);
                            dUnits += subUnits;
                            iAnesMins -= TSP_2_To_From;
                        }
                    }
                    //Third Minutes Unit calculations;
                    if (iAnesMins > 0 && TSP_3_To_From > 0)
                    {
                        if (iAnesMins > TSP_3_To_From)
                        {
                            subUnits = 0;
                            subUnits = GetAnesUnitsByRounding(TSP_3_To_From, TSP_3_MinPerUnit, AL_RoundCd, Payer_RoundCd);
                            dUnits += subUnits;
                            iAnesMins -= TSP_3_To_From;
                        }
                        else if (iAnesMins > 0)
                        {
                            subUnits = 0;
                            subUnits = GetAnesUnitsByRounding(iAnesMins, TSP_3_MinPerUnit, AL_RoundCd, Payer_RoundCd);
                            dUnits += subUnits;
                            iAnesMins -= TSP_3_To_From;
                        }
                    }

                    // MinsLeft is positive when TotalTime outlasts all configured spans, and zero
                    // or negative when a span absorbed the last minutes, as in the example above;
                    // with no matching row it stays 0.
                    MinsLeft = iAnesMins;

                    break;
                }
            }
            return dUnits;
        }

        /// <summary>
        /// Gets calculated units along with patient insurance and audit library rounding codes.
        /// </summary>
        /// <param name="AnesMins">Anesthesia minutes.</param>
        /// <param name="MinsPerUnit">Minutes per unit.</param>
        /// <param name="AL_RoundCd">Audit Library rounding code.</param>
        /// <param name="Payer_RoundCd">Patient insurance payer round code.</param>
        /// <returns>Returns units based on rounding code.</returns>
        public decimal GetAnesUnitsByRounding(int AnesMins, int MinsPerUnit, string AL_RoundCd, string Payer_RoundCd)
        {
            // Converts minutes to units under a rounding code, taking the library code first, then
            // the payer code, then "0". The integer cases divide int by int, truncating before the
            // result becomes decimal. For 38 minutes at 15 per unit: "0" gives 3 (remainder 8
            // reaches 8), "1" gives 3 (8 ≥ 5), "2" gives 2, "3" gives 3 (any remainder rounds up),
            // "4" gives 2.5 and "5" gives 2.53. An unknown code returns 0.
            decimal ActualUnits = 0;

            string RoundingCd = string.Empty;

            if (!string.IsNullOrEmpty(AL_RoundCd))
            {
                RoundingCd = AL_RoundCd;
            }
            else if (!string.IsNullOrEmpty(Payer_RoundCd))
            {
                RoundingCd = Payer_RoundCd;
            }
            else
            {
                RoundingCd = "0";
            }

            // A zero divisor returns 0 before any division, so no case reaches a division by zero.
            if (MinsPerUnit == 0)
            {
                return ActualUnits;
            }

            switch (RoundingCd)
            {
                case "0":
                    // Only code "0" turns a negative minutes per unit into 0 units; the other
                    // codes divide by it as given.
                    if (MinsPerUnit > 0)
                    {
                        ActualUnits = AnesMins / MinsPerUnit;
                        // The thresholds are fixed minutes of remainder, not fractions of a unit:
                        // 22 minutes at 15 per unit leaves 7 and stays 1 unit under code "0" but
                        // becomes 2 under code "1".
                        if (AnesMins % MinsPerUnit >= 8)
                        {
                            ActualUnits = ActualUnits + 1;
                        }
                    }
                    break;
                case "1":
                    ActualUnits = AnesMins / MinsPerUnit;
                    if (AnesMins % MinsPerUnit >= 5)
                    {
                        ActualUnits = ActualUnits + 1;
                    }
                    break;
                case "2":
                    ActualUnits = AnesMins / MinsPerUnit;
                    break;
                case "3":
                    if (AnesMins % MinsPerUnit == 0)
                    {
                        ActualUnits = AnesMins / MinsPerUnit;
                    }
                    else
                    {
                        ActualUnits = AnesMins / MinsPerUnit + 1;
                    }
                    break;
                case "4":
                    ActualUnits = (decimal)AnesMins / MinsPerUnit;
                    // AwayFromZero sends a midpoint up rather than to even, e.g. 2.25 becomes 2.3,
                    // not 2.2.
                    ActualUnits = Math.Round(ActualUnits, 1, MidpointRounding.AwayFromZero);
                    break;
                case "5":
                    ActualUnits = (decimal)AnesMins / MinsPerUnit;
                    ActualUnits = Math.Round(ActualUnits, 2, MidpointRounding.AwayFromZero);
                    break;
                default:
                    break;
            }
            return ActualUnits;
        }

        /// <summary>
        /// Finds the audit library configuration Id that applies to the charge by self pay, payer or default.
        /// </summary>
        public static string getConcurrencyConfigurationID(DataRow chgDataRow, DataTable dtCALConfig, DataTable
            dtCALDetail)
        {
            // Looks up the configuration in three passes and returns the first hit in table order.
            // For self-pay charges (blank payer or the literal "Patient") it takes a date-covering
            // configuration row with default_selfpay_ind Y. It then takes a date-covering detail
            // row with parm_type "4" (ngPayer) whose parm_value equals the payer ignoring case,
            // and finally a date-covering configuration row with default_ind Y. A self-pay charge
            // with no self-pay row still goes through the payer and default passes.
            string AuditLibConfigID = "";

            //if patient insurance is Self pay
            if (string.IsNullOrEmpty(chgDataRow["cob1_payer_id"].ToString()) || chgDataRow["cob1_payer_id"].ToString()
                == "Patient")
            {
                // Dates compare as Int64, so yyyyMMdd text orders correctly; both begin and end
                // must fall inside the inclusive eff/exp range, and a non-numeric or blank date
                // makes Convert.ToInt64 throw.
                for (int i = 0; i < dtCALConfig.Rows.Count; i++)
                {
                    //Check if Date range is bet effective and expriy date of audit library config
                    if ((Convert.ToInt64(chgDataRow["begin_date_of_service"].ToString())
                        >= Convert.ToInt64(dtCALConfig.Rows[i]["eff_date"].ToString())) &&
                        (Convert.ToInt64(chgDataRow["end_date_of_service"].ToString())
                        <= Convert.ToInt64(dtCALConfig.Rows[i]["exp_date"].ToString())))
                    {
                        //Check if the Self pay Indicator is 'Y'
                        if (dtCALConfig.Rows[i]["default_selfpay_ind"].ToString() == "Y")
                        {
                            AuditLibConfigID = dtCALConfig.Rows[i]["ac_audit_lib_config_id"].ToString();
                            return AuditLibConfigID;
                        }
                    }
                }
            }
            //Lookup patient Insurance in detail
            for (int j = 0; j < dtCALDetail.Rows.Count; j++)
            {
                if ((Convert.ToInt64(chgDataRow["begin_date_of_service"].ToString())
                >= Convert.ToInt64(dtCALDetail.Rows[j]["eff_date"].ToString())) && (Convert.ToInt64(chgDataRow["end_date_of_service"].ToString())
                <= Convert.ToInt64(dtCALDetail.Rows[j]["exp_date"].ToString())))
                {
                    // ToUpper on both sides makes the payer match case-insensitive; the id
                    // returned is taken from the detail row itself.
                    if ((dtCALDetail.Rows[j]["parm_type"].ToString() == "4") //parm_type 4 Payer
                    && (dtCALDetail.Rows[j]["parm_value"].ToString().ToUpper()
                    == chgDataRow["cob1_payer_id"].ToString().ToUpper()))
                    {
                        AuditLibConfigID = dtCALDetail.Rows[j]["ac_audit_lib_config_id"].ToString();
                        return AuditLibConfigID;
                    }
                }
            }

            //Get Default
            for (int k = 0; k < dtCALConfig.Rows.Count; k++)
            {
                //Check if Date range is bet effective and expriy date of audit library config
                if ((Convert.ToInt64(chgDataRow["begin_date_of_service"].ToString())
                    >= Convert.ToInt64(dtCALConfig.Rows[k]["eff_date"].ToString())) &&
                    (Convert.ToInt64(chgDataRow["end_date_of_service"].ToString())
                    <= Convert.ToInt64(dtCALConfig.Rows[k]["exp_date"].ToString())))
                {
                    //Check if default Indicator is 'Y'
                    if (dtCALConfig.Rows[k]["default_ind"].ToString() == "Y")
                    {
                        AuditLibConfigID = dtCALConfig.Rows[k]["ac_audit_lib_config_id"].ToString();
                        return AuditLibConfigID;
                    }
                }
            }

            // Empty when no pass matched, which the callers treat as no configuration.
            return AuditLibConfigID;
        }

        /// <summary>
        /// Assigns serial numbers to encounters based on encoded encounter Ids of current batch.
        /// </summary>
        /// <param name="dtAuditData">Datatable with encounter encoded ids.</param>
        /// <param name="EncFilter">Encoded Ecnounter Ids filter.</param>
        /// <param name="EncId">Source Encounter Id.</param>
        /// <returns>returns audit data with serial numbers.</returns>
        public DataTable GetAuditData_SlNbr(DataTable dtAuditData, string EncFilter, string EncId)
        {
            // Numbers the distinct encounters of a batch other than EncId by begin date and then
            // start time, starting at 2, and writes each encounter's number into every one of its
            // rows in a copy of the filtered data. E.g. rows for encounters B (earliest) and C
            // give B the number 2 and C the number 3 on all their rows.
            int slNo = 2;
            DataView dv = dtAuditData.DefaultView;
            // EncFilter goes into the IN list as written, so it must already be a comma-separated
            // list of quoted ids valid in a DataView expression. The filter keeps rows without a
            // parent link whose source_charge_id equals their own charge_id and drops the source
            // encounter, compared against EncId in lower case. RowFilter and Sort stay applied to
            // dtAuditData's shared DefaultView after return.
            dv.RowFilter = "source_id in (" + EncFilter + ") and parent_mda_link_id is null and source_charge_id = " 
                + "charge_id and source_id <> '" + EncId.ToString().ToLower().Replace("'", "''") + "'";

            dv.Sort = "begin_date_of_service,start_time";

            // ToTable copies the filtered, sorted rows, so SlNbr is added to and written on the
            // copy, not on dtAuditData.
            DataTable dt1 = dv.ToTable();
            // Dates and times compare as strings, which orders correctly for fixed-width yyyyMMdd
            // and HHmm text; Distinct over the anonymous type compares EncId values, keeping one
            // entry per encounter.
            var groupByEnc = dt1.AsEnumerable().OrderBy(c => c.Field<string>("begin_date_of_service")).ThenBy(c => c.Field<string>("start_time")).Select(row => new { EncId = row.Field<string>("source_id") }).Distinct().ToList();

            if (groupByEnc.Count > 0)
            {
                DataTable dtEncJoin = new DataTable();
                dtEncJoin.Columns.Add("EncId", typeof(string));
                dtEncJoin.Columns.Add("SlNbr", typeof(int));

                DataRow dr;
                foreach (var item in groupByEnc)
                {
                    dr = dtEncJoin.NewRow();
                    dr["EncId"] = item.EncId;
                    dr["SlNbr"] = slNo++;
                    dtEncJoin.Rows.Add(dr);
                }

                // When the source data already carries SlNbr, the copy inherits it from ToTable
                // and the join below overwrites its values.
                if (!dt1.Columns.Contains("SlNbr"))
                {
                    dt1.Columns.Add("SlNbr", typeof(int));
                }

                // The join matches each copied row to its encounter's number by source_id, and
                // ForEach writes it in place; every row finds a partner because the numbers were
                // built from these same rows.
                var innerRows = from r1 in dt1.Rows.Cast<DataRow>()
                                join r2 in dtEncJoin.Rows.Cast<DataRow>()
                                    on r1["source_id"] equals r2["EncId"]
                                select new { r1, r2 };

                innerRows.ToList().ForEach(o => o.r1.SetField<object>("SlNbr", o.r2["SlNbr"]));
            }
            // With no qualifying rows the copy comes back empty and may lack the SlNbr column.
            return dt1;
        }
    }
}
