using System;
using System.Collections.Generic;
using System.Data;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Contracts;
using System.Globalization;
using GalraNo.EMR.ExternalReferences;
using System.Data.SqlTypes;
using GalraNo.Erx;


namespace GalraNo.SureScripts.Plugins.Import
{
    public partial class SS_Import_Message : ISS_Import_Message, IDisposable
    {
        /// <summary>
        /// Reads the downloaded row's columns, trims each value, and sends them with the output
        /// parameter first. Compared with sp_AddPharmacy it also sends npi and network, which the
        /// row must contain, and it splits the fax. Pharmacy_ID is cleared first and then receives
        /// the output id; true means that id is non-empty. Any exception, such as an absent column,
        /// is logged through CatchHandler and returns false.
        /// </summary>
        public bool AddPharmacyXref(DataRow dr, ref string Pharmacy_ID)
        {
            SmartParam PharmacyParam = null;

            bool bRet = false;

            try
            {
                Pharmacy_ID = string.Empty;

                string sNCPDPID = dr["ncpdp_id"].ToString().Trim();
                string sName = dr["name"].ToString().Trim();
                string sAddr1 = dr["address_line_1"].ToString().Trim();
                string sAddr2 = dr["address_line_2"].ToString().Trim();
                string sCity = dr["city"].ToString().Trim();
                string sState = dr["state"].ToString().Trim();
                string sZip = dr["zip"].ToString().Trim();
                string sPhone1 = dr["phone"].ToString().Trim();
                // The fax is split with Erx.Utility.SubString at position 10: the first part is
                // sent as pi_fax and the rest as pi_fax_extra.
                string sFax = Erx.Utility.SubString(dr["fax"].ToString().Trim(), 0, 10);
                string sFaxExtra = Erx.Utility.SubString(dr["fax"].ToString().Trim(), 10);
                string sLevel = dr["service_level"].ToString().Trim();
                string sStore = dr["store_number"].ToString().Trim();
                string sPartner = dr["surescripts_partner_account"].ToString().Trim();
                string sEnroll = dr["surescripts_enroll_date"].ToString().Trim();
                string sUnenroll = dr["surescripts_unenroll_date"].ToString().Trim();
                string pharmacyModel = string.Empty;
                // pharmacy_model is optional; without that column an empty value is sent.
                if (dr.Table.Columns.Contains("pharmacy_model"))
                {
                    pharmacyModel = dr["pharmacy_model"].ToString().Trim();
                }

				ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "Adding newly downloaded pharmacy: {0}", sNCPDPID));
                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        List<SmartParam> lstParams = new List<SmartParam>();
						// The output pharmacy id is typed as CHAR and placed first, as in
						// sp_AddPharmacy.
						PharmacyParam = new SmartParam("po_pharmacy_id", DBCommand.DbDataTypes.CHAR, ParameterDirection.Output);
                        lstParams.Add(PharmacyParam);
                        lstParams.Add(new SmartParam("pi_name", sName));
                        lstParams.Add(new SmartParam("pi_ncpdp_id", sNCPDPID));
                        lstParams.Add(new SmartParam("pi_address_line_1", sAddr1));
                        lstParams.Add(new SmartParam("pi_address_line_2", sAddr2));
                        lstParams.Add(new SmartParam("pi_city", sCity));
                        lstParams.Add(new SmartParam("pi_state", sState));
                        lstParams.Add(new SmartParam("pi_zip", sZip));
                        lstParams.Add(new SmartParam("pi_phone", sPhone1));
                        lstParams.Add(new SmartParam("pi_fax", sFax));
                        lstParams.Add(new SmartParam("pi_fax_extra", sFaxExtra));
                        lstParams.Add(new SmartParam("pi_service_level", sLevel));
                        lstParams.Add(new SmartParam("pi_store_number", sStore));
                        lstParams.Add(new SmartParam("pi_partner_account", sPartner));
                        lstParams.Add(new SmartParam("pi_enroll", sEnroll));
                        lstParams.Add(new SmartParam("pi_unenroll", sUnenroll));
                        lstParams.Add(new SmartParam("pi_pharmacy_model", pharmacyModel));
                        lstParams.Add(new SmartParam("pi_npi", dr["npi"].ToString().Trim()));
                        lstParams.Add(new SmartParam("pi_network", dr["network"].ToString().Trim()));

                        cdConnection.ExecuteStoredProcedure("ng_erx_add_pharmacy",
                            lstParams.ToArray());

                        // When the insert succeeds, ProcessRefillRequest stores this id in
                        // RefillData.pharmacy_id.
                        Pharmacy_ID = PharmacyParam.Value.ToString();

                        ImportLog.LogInfo(string.Format(CultureInfo.CurrentCulture, "Added new pharmacy id {0}", Pharmacy_ID));

                        bRet = (Pharmacy_ID.Length > 0);
                    }
                }
            }
            catch (Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "AddPharmacyXref");
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "AddPharmacyXref: {0}", bRet));

            return bRet;
        }
    }
}
