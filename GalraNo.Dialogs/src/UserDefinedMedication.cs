using System;
using System.Collections;
using System.Data;
using System.Globalization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.Dialogs
{
    /// <summary>
    /// A medication the practice defined itself (user_defined_med): its names, form, route,
    /// strength, Rx/OTC class, generic source, DEA schedule and hidden flag, with its prescription
    /// defaults and state controlled-substance rules. ObtadorId is its eleven-character id, MedId its
    /// number; both are set when it is first saved.
    /// </summary>
    public class UserDefinedMedication
    {
        public UserDefinedMedication()
        {
            MedDefaults = new MedicationDefaults();
            DeaId = '0';
            DeleteInd = 'N';
            MedClassId = 'F';
        }

        /// <summary>The medication as a prescription names it.</summary>
        public UserDefinedMedication(MedicationData medication, string enterpriseId, string practiceId, int userId)
            : this()
        {
            BrandName = medication.BrandName;
            GenericName = medication.GenericName;
            ObtadorId = medication.NdcId;
            int medId;
            if (int.TryParse(medication.MedId, NumberStyles.Integer, CultureInfo.InvariantCulture, out medId))
                MedId = medId;
            if (!string.IsNullOrEmpty(medication.DeaId))
                DeaId = medication.DeaId[0];
            MedDefaults.Quantity = medication.Quantity;
            MedDefaults.Refills = medication.Refills;
        }

        public string ObtadorId { get; set; }
        public int? MedId { get; set; }
        public string BrandName { get; set; }
        public string GenericName { get; set; }
        public string RouteDesc { get; set; }
        public string DoseFormId { get; set; }
        public string DoseFormInter { get; set; }
        public string Dose { get; set; }
        /// <summary>'F' prescription only, 'O' over the counter.</summary>
        public char MedClassId { get; set; }
        /// <summary>'2' single source, '1' multiple source, null unspecified.</summary>
        public char? GenericIndicator { get; set; }
        public char DeaId { get; set; }
        public char DeleteInd { get; set; }
        public MedicationDefaults MedDefaults { get; set; }
        public MedStateDeaRegulationsData StateDeaSettings { get; set; }
    }

    /// <summary>The practice's own medications (user_defined_med) and the dose forms and routes they use.</summary>
    public class UserDefinedMedDbHelper
    {
        private const string C_COLUMNS = "ndc_id, med_id, brand_name, generic_name, route_desc, dose_form_id, dose_form_inter, dose, med_class_id, "
            + "generic_ind, dea_id, delete_ind";

        private static readonly UserDefinedMedDbHelper s_instance = new UserDefinedMedDbHelper();
        public static UserDefinedMedDbHelper Instance { get { return s_instance; } }

        /// <summary>The medication of that id in the enterprise, with its defaults and state rules; null when there is none.</summary>
        public UserDefinedMedication GetObtadorFromNdcId(string ndcId, string enterpriseId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT " + C_COLUMNS + " FROM user_defined_med WHERE ndc_id = @ndc_id AND enterprise_id = @enterprise_id",
                client, new SmartParam("@ndc_id", ndcId ?? string.Empty), new SmartParam("@enterprise_id", enterpriseId ?? string.Empty)))
            {
                if (table.Count == 0)
                    return null;
                SmartRow r = table[0];
                UserDefinedMedication med = new UserDefinedMedication
                {
                    ObtadorId = r["ndc_id"].GetString(),
                    MedId = r["med_id"].GetInt32Safe(),
                    BrandName = r["brand_name"].GetString(),
                    GenericName = r["generic_name"].GetString(),
                    RouteDesc = r["route_desc"].GetString(),
                    DoseFormId = r["dose_form_id"].GetString(),
                    DoseFormInter = r["dose_form_inter"].GetString(),
                    Dose = r["dose"].GetString(),
                    MedClassId = FirstChar(r["med_class_id"].GetString(), 'F'),
                    DeaId = FirstChar(r["dea_id"].GetString(), '0'),
                    DeleteInd = FirstChar(r["delete_ind"].GetString(), 'N')
                };
                string generic = r["generic_ind"].GetString();
                med.GenericIndicator = string.IsNullOrEmpty(generic) ? (char?)null : generic[0];

                using (SmartDataTable defaults = new SmartDataTable("SELECT default_sig, quantity, refills, daw_ind FROM med_defaults "
                    + "WHERE default_type = @default_type AND med_id = @med_id AND enterprise_id = @enterprise_id", client,
                    new SmartParam("@default_type", (int)MedicationDefaultTypeEnum.USER_DEFINED), new SmartParam("@med_id", med.MedId.Value),
                    new SmartParam("@enterprise_id", enterpriseId ?? string.Empty)))
                {
                    if (defaults.Count > 0)
                    {
                        SmartRow d = defaults[0];
                        med.MedDefaults.DefaultSig = d["default_sig"].GetString();
                        med.MedDefaults.Quantity = d["quantity"].GetString();
                        med.MedDefaults.Refills = d["refills"].GetInt32Safe();
                        med.MedDefaults.DispenseAsWritten = d["daw_ind"].GetString() == "Y";
                        med.MedDefaults.GenericOkInd = !med.MedDefaults.DispenseAsWritten;
                    }
                }
                med.StateDeaSettings = MedStateDeaRegulationsDbHelper.Instance.GetMedStateDeaRegulations(med.MedId.Value);
                return med;
            }
        }

        /// <summary>The dose forms (dose_form_id, dose_form_inter), by name.</summary>
        public DataTable GetForms()
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT dose_form_id, dose_form_inter FROM dose_forms ORDER BY dose_form_inter", client))
                return table.DataTable.Copy();
        }

        /// <summary>The route names, in order.</summary>
        public ArrayList GetRoutes()
        {
            ArrayList routes = new ArrayList();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT route_desc FROM med_routes ORDER BY route_desc", client))
            {
                foreach (SmartRow row in table)
                    routes.Add(row["route_desc"].GetString());
            }
            return routes;
        }

        /// <summary>
        /// Adds, changes or deletes the medication. An added one gets the next MedId and the id
        /// "UD" followed by it in nine digits; a changed one is found by ObtadorId and gets its MedId.
        /// </summary>
        public void RunOBTADORSp(UserDefinedMedication med, OBTADORAction action, int userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (action == OBTADORAction.Add)
                {
                    SmartValue next = client.ExecuteSmartValue("SELECT COALESCE(MAX(med_id), 0) + 1 FROM user_defined_med");
                    med.MedId = next.GetInt32Safe();
                    med.ObtadorId = string.Format(CultureInfo.InvariantCulture, "UD{0:D9}", med.MedId.Value);
                    client.ExecuteNonQuery("INSERT INTO user_defined_med (" + C_COLUMNS + ", enterprise_id, created_by, create_timestamp, modified_by, modify_timestamp) "
                        + "VALUES (@ndc_id, @med_id, @brand_name, @generic_name, @route_desc, @dose_form_id, @dose_form_inter, @dose, @med_class_id, "
                        + "@generic_ind, @dea_id, @delete_ind, @enterprise_id, @user_id, CURRENT_TIMESTAMP, @user_id, CURRENT_TIMESTAMP)", Params(med, userId));
                }
                else if (action == OBTADORAction.Modify)
                {
                    SmartValue id = client.ExecuteSmartValue("SELECT med_id FROM user_defined_med WHERE ndc_id = @ndc_id", new SmartParam("@ndc_id", med.ObtadorId ?? string.Empty));
                    if (!id.IsNull)
                        med.MedId = id.GetInt32Safe();
                    client.ExecuteNonQuery("UPDATE user_defined_med SET route_desc = @route_desc, dose_form_id = @dose_form_id, dose_form_inter = @dose_form_inter, "
                        + "med_class_id = @med_class_id, generic_ind = @generic_ind, dea_id = @dea_id, delete_ind = @delete_ind, modified_by = @user_id, "
                        + "modify_timestamp = CURRENT_TIMESTAMP WHERE ndc_id = @ndc_id", Params(med, userId));
                }
                else
                {
                    client.ExecuteNonQuery("UPDATE user_defined_med SET delete_ind = 'Y', modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP "
                        + "WHERE ndc_id = @ndc_id", Params(med, userId));
                }
            }
        }

        private static SmartParam[] Params(UserDefinedMedication med, int userId)
        {
            return new SmartParam[] {
                new SmartParam("@ndc_id", med.ObtadorId ?? string.Empty), new SmartParam("@med_id", med.MedId ?? 0),
                new SmartParam("@brand_name", med.BrandName ?? string.Empty), new SmartParam("@generic_name", med.GenericName ?? string.Empty),
                new SmartParam("@route_desc", med.RouteDesc ?? string.Empty), new SmartParam("@dose_form_id", med.DoseFormId ?? string.Empty),
                new SmartParam("@dose_form_inter", med.DoseFormInter ?? string.Empty), new SmartParam("@dose", med.Dose ?? string.Empty),
                new SmartParam("@med_class_id", med.MedClassId.ToString()),
                new SmartParam("@generic_ind", med.GenericIndicator.HasValue ? med.GenericIndicator.Value.ToString() : string.Empty),
                new SmartParam("@dea_id", med.DeaId.ToString()), new SmartParam("@delete_ind", med.DeleteInd.ToString()),
                new SmartParam("@enterprise_id", string.Empty), new SmartParam("@user_id", userId) };
        }

        private static char FirstChar(string text, char fallback)
        {
            return string.IsNullOrEmpty(text) ? fallback : text[0];
        }
    }
}
