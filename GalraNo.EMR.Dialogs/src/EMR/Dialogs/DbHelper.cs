/*
 * Reads prescription, pharmacy and quadrant data from the EMR database for the dialogs. Each
 * method opens its own DatabaseClient on InstanceMgr.ProcessInstance inside a using block, so the
 * class keeps no connection or state between calls. GetPharmacyForPatient reads a stored
 * procedure's output parameter. GetQuadrants and GetRxInfo run SQL text through SmartDataTable and
 * copy the columns into plain data objects. GetPharmcyInfo hands the lookup to the medication data
 * layer's singleton helper. Only GetPharmacyForPatient catches exceptions; database errors in the
 * other methods reach the caller.
 */
using System;
using System.Data;
using GalraNo.Data;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.EMR.Dialogs.Popups;

namespace GalraNo.EMR.Dialogs
{
    public class DbHelper
    {

        /// <summary>
        /// Returns the pharmacy id stored for the given person, or an empty string if anything
        /// fails. The id comes back through the po_pharmacy_id output parameter, not through a
        /// result set.
        /// </summary>
        public string GetPharmacyForPatient(string PatientId)
        {
            try
            {
                string storedProcedure = "ng_med_get_patient_pharmacy";
                string outPutValue = string.Empty;

                SmartParam pi_person_id = new SmartParam("pi_person_id", PatientId, ParameterDirection.Input);
                // Declared with a type and no value so the procedure can fill it; its Value means
                // something only after ExecuteStoredProcedure returns.
                SmartParam po_pharmacy_id = new SmartParam("po_pharmacy_id", typeof(string), ParameterDirection.Output);

                using (DatabaseClient Client = new DatabaseClient( InstanceMgr.ProcessInstance))
                {
                    Client.ExecuteStoredProcedure(storedProcedure, pi_person_id, po_pharmacy_id);

                    // If the procedure leaves the output as DBNull, ToString gives an empty
                    // string, which is the same value the caller gets on failure.
                    outPutValue = po_pharmacy_id.Value.ToString();

                    return outPutValue;
                }


            }
            catch (Exception e)
            {
                // Every failure, including a connection error, is shown in a modal box and then
                // swallowed, so the caller only receives the empty string below.
                MessageBox.Show("GetPharmacyForPatient: " + e.Message.ToString(), "DB Error");
            }

            return String.Empty;

        }

        /// <summary>
        /// Returns every quadrant, sorted by name, with its id and name kept as strings. There is
        /// no exception handling here, so a failed query reaches the caller.
        /// </summary>
        public QuadrantData[] GetQuadrants()
        {

            string query = string.Format("SELECT quadrant_id,quadrant_name FROM quadrant_table_ ORDER BY quadrant_name");

            DataSet ds = new DataSet();

            using (DatabaseClient Client = new DatabaseClient( InstanceMgr.ProcessInstance))
            {
                SmartDataTable dataTable = new SmartDataTable(query, Client);
                // Only the DataSet is kept past the using block, and the rows are read after the
                // client has been disposed.
                ds = dataTable.DataTable.DataSet;
            }


            System.Collections.ArrayList al = new System.Collections.ArrayList();
            // With no rows the ArrayList stays empty, and BuildArray is still called with the
            // empty list.
            if (ds.Tables[0].Rows.Count > 0)
            {
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    QuadrantData quad = new QuadrantData();
                    quad.QuadrantName = row["quadrant_name"].ToString();
                    quad.QuadrantID = row["quadrant_id"].ToString();
                    al.Add(quad);
                }

            }

            return QuadrantData.BuildArray(al);
        }

        /// <summary>
        /// Loads patient, practice, provider and e-prescribing provider details for the
        /// patient_medication row with the given uniq_id. Returns null when the id is rejected or
        /// no row matches.
        /// </summary>
        public PrescriptionInfo GetRxInfo(string MedUniqId)
        {
            PrescriptionInfo rxInfo = null;
            Guid parsedMedUniqId;

            // The id is placed straight into the SQL text, so only a 36-character string that also
            // parses as a Guid gets through. The hyphenated 8-4-4-4-12 form passes. The 32-digit
            // form without hyphens parses but fails the length test, and the braced form is 38
            // characters long, so both of these return null.
            if (MedUniqId != null && MedUniqId.Length == (36) && Guid.TryParse(MedUniqId, out parsedMedUniqId))
            {
                // Inner joins across seven tables. A row comes back only if the medication's
                // person, practice, patient record, provider-practice link, provider and
                // e-prescribing provider entries all match on the medication's ids.
                string query = string.Format("SELECT pm.provider_id, p.person_nbr,p.person_id, p.last_name, p.first_name, p.middle_name, p.address_line_1,"
                                    + "p.address_line_2, p.city, p.state, "
	                                + "\tp.zip, p.home_phone, p.date_of_birth, p.sex, p.suffix, p.prefix, c.practice_name, c.phone AS clinic_phone, c.fax as clinic_fax,"
                                    + "\te.addr_line_1, e.addr_line_2, e.city as clinic_city, e.state as clinic_state, e.zip as clinic_zip, e.phone as prov_phone, e.fax as prov_fax,"
                                    + "ppm.dea_nbr, pr.last_name as prov_last_name, pr.first_name as prov_first_name, pr.middle_name as prov_middle_name, "
                                    + "pr.phone, pr.email_address as prov_email, newid() as NewRxID, e.SPI_nbr, pm.rx_comment "
                                    + "FROM   person p, practice c, patient pt, "
	                                + "\tprovider_practice_mstr ppm, provider_mstr pr, patient_medication pm ,"
	                                + "\terx_provider_mstr e "
	                                + "\tWHERE pm.uniq_id = '{0}' AND p.person_id = pm.person_id "
	                                + "\tAND c.enterprise_id = pm.enterprise_id "
	                                + "\tAND c.practice_id = pm.practice_id "
	                                + "\tAND pt.person_id = p.person_id "
	                                + "\tAND pt.enterprise_id = pm.enterprise_id "
	                                + "\tAND pt.practice_id = pm.practice_id "
	                                + "\tAND ppm.provider_id = pm.provider_id "
	                                + "\tAND pr.provider_id = ppm.provider_id "
	                                + "\tAND ppm.practice_id = pm.practice_id "
	                                + "\tAND ppm.enterprise_id = pm.enterprise_id"
	                                + "\tAND e.provider_id = pm.provider_id "
	                                + "\tAND e.practice_id = pm.practice_id"
                                    , MedUniqId);

                DataSet ds = new DataSet();

                using (DatabaseClient Client = new DatabaseClient( InstanceMgr.ProcessInstance))
                {
                    SmartDataTable dataTable = new SmartDataTable(query, Client);
                    ds = dataTable.DataTable.DataSet;
                }
                if (ds.Tables[0].Rows.Count > 0)
                {
                    // When several rows match, each pass builds a new object, so the last row's
                    // values are the ones returned.
                    foreach (DataRow row in ds.Tables[0].Rows)
                    {
                        rxInfo = new PrescriptionInfo();

                        rxInfo.Address_line_1 = row["address_line_1"].ToString();
                        rxInfo.Address_line_2 = row["address_line_2"].ToString();
                        rxInfo.City = row["city"].ToString();
                        rxInfo.Clinic_addr_line_1 = row["addr_line_1"].ToString();
                        rxInfo.Clinic_addr_line_2 = row["addr_line_2"].ToString();
                        rxInfo.Clinic_city = row["clinic_city"].ToString();
                        rxInfo.Clinic_fax = row["clinic_fax"].ToString();
                        rxInfo.Clinic_phone = row["clinic_phone"].ToString();
                        rxInfo.Clinic_state = row["clinic_state"].ToString();
                        rxInfo.Clinic_zip = row["clinic_zip"].ToString();
                        rxInfo.Date_of_birth = row["date_of_birth"].ToString();
                        rxInfo.Home_phone = row["home_phone"].ToString();

                        // The id comes from the argument, not from the result set.
                        rxInfo.MedUniqId = MedUniqId;
                        rxInfo.Pat_Email = string.Empty;
                        rxInfo.Pat_first_name = row["first_name"].ToString();
                        rxInfo.Pat_last_name = row["last_name"].ToString();
                        rxInfo.Pat_middle_name = row["middle_name"].ToString();
                        rxInfo.Pat_prefix = row["prefix"].ToString();
                        rxInfo.Pat_suffix = row["suffix"].ToString();
                        rxInfo.Person_nbr = row["person_nbr"].ToString();
                        rxInfo.PersonId = row["person_id"].ToString();
                        rxInfo.Practice_name = row["practice_name"].ToString();
                        rxInfo.Prov_fax = row["prov_fax"].ToString();
                        rxInfo.Prov_phone = row["prov_phone"].ToString();
                        rxInfo.Provider_dea_nbr = row["dea_nbr"].ToString();
                        rxInfo.Provider_email = row["prov_email"].ToString();

                        rxInfo.Provider_first_name = row["prov_first_name"].ToString();
                        rxInfo.Provider_id = row["provider_id"].ToString();
                        rxInfo.Provider_last_name = row["prov_last_name"].ToString();
                        rxInfo.Provider_middle_name = row["prov_middle_name"].ToString();

                        rxInfo.Rx_comment = string.Empty;

                        rxInfo.Sex = row["sex"].ToString();
                        // DataRow column lookup by name falls back to a case-insensitive match, so
                        // "spi_nbr" finds the SPI_nbr column selected above.
                        rxInfo.SPI_nbr = row["spi_nbr"].ToString();
                        rxInfo.State = row["state"].ToString();
                        rxInfo.Zip = row["zip"].ToString();

                    }
                }

            }

            return rxInfo;
        }

        /// <summary>
        /// Looks up a pharmacy master entry through the medication data layer and wraps it in this
        /// namespace's PharmacyData. Only the length of 36 is checked here, not the Guid format. A
        /// null id, any other length or a missing entry returns null.
        /// </summary>
        public PharmacyData GetPharmcyInfo(string UniqId)
        {
            PharmacyData pharmacyInfo = null;
            if (UniqId != null && UniqId.Length == 36)
            {

                GalraNo.EMR.Data.Medication.PharmacyDataDbHelper pharmacyHelper = GalraNo.EMR.Data.Medication.PharmacyDataDbHelper.Instance;

                GalraNo.EMR.Data.Medication.PharmacyData pharmacyData = pharmacyHelper.GetPharmacyMasterEntry(UniqId);

                if (pharmacyData != null)
                {
                    pharmacyInfo = new PharmacyData(pharmacyData);
                }

            }
            return pharmacyInfo;

        }

    }




}
