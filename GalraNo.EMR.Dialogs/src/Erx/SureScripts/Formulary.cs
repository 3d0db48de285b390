using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Erx.SureScripts
{
    /// <summary>A formulary plan of a patient (person_formulary): the plan's formulary id and its policy name.</summary>
    public class Formulary
    {
        public string FormularyID { get; set; }
        public string PolicyName { get; set; }
    }

    /// <summary>Reads the formulary plans of a patient.</summary>
    public class FormularyLoader
    {
        public List<Formulary> GetByPersonID(string personId)
        {
            List<Formulary> list = new List<Formulary>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT formulary_id, policy_name FROM person_formulary WHERE person_id = @person_id ORDER BY policy_name",
                client, new SmartParam("@person_id", new Guid(personId))))
            {
                for (int i = 0; i < table.Count; i++)
                    list.Add(new Formulary { FormularyID = table[i]["formulary_id"].GetString(), PolicyName = table[i]["policy_name"].GetString() });
            }
            return list;
        }
    }

    /// <summary>A medication of a formulary (formulary_medication) with its coverage.</summary>
    public class FormularyMedication
    {
        public string MedicationName { get; set; }
        public string Dose { get; set; }
        public string Form { get; set; }
        public string Note { get; set; }
        public string CodeDescription { get; set; }
        public string Copay { get; set; }
        public string RelativeValue { get; set; }
        public string Gender { get; set; }
        /// <summary>Formulary status: below 2 not preferred (shown red), 2 neutral, above 2 preferred (green).</summary>
        public int Status { get; set; }
    }

    /// <summary>Finds medications of a formulary whose brand and/or generic name starts with the text.</summary>
    public class FormularyMedicationLoader
    {
        private const string C_SELECT = "SELECT medication_name, dose, form, note, code_description, copay, relative_value, gender, status "
            + "FROM formulary_medication WHERE formulary_id = @formulary_id AND ";

        public List<FormularyMedication> GetByFormularyIDAndName(string formularyId, string name)
        {
            return Read("(UPPER(brand_name) LIKE @name OR UPPER(generic_name) LIKE @name)", formularyId, name);
        }

        public List<FormularyMedication> GetByFormularyIDAndBrandName(string formularyId, string name)
        {
            return Read("UPPER(brand_name) LIKE @name", formularyId, name);
        }

        public List<FormularyMedication> GetByFormularyIDAndGenericName(string formularyId, string name)
        {
            return Read("UPPER(generic_name) LIKE @name", formularyId, name);
        }

        private static List<FormularyMedication> Read(string condition, string formularyId, string name)
        {
            List<FormularyMedication> list = new List<FormularyMedication>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(C_SELECT + condition + " ORDER BY medication_name", client,
                new SmartParam("@formulary_id", formularyId), new SmartParam("@name", name.Trim().ToUpper() + "%")))
            {
                for (int i = 0; i < table.Count; i++)
                {
                    SmartRow row = table[i];
                    list.Add(new FormularyMedication
                    {
                        MedicationName = row["medication_name"].GetString(),
                        Dose = row["dose"].GetString(),
                        Form = row["form"].GetString(),
                        Note = row["note"].GetString(),
                        CodeDescription = row["code_description"].GetString(),
                        Copay = row["copay"].GetString(),
                        RelativeValue = row["relative_value"].GetString(),
                        Gender = row["gender"].GetString(),
                        Status = row["status"].GetInt32Safe()
                    });
                }
            }
            return list;
        }
    }
}
