using System.Collections.Generic;
using System.Text;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>Searches the medications (med_search: one row per medication, its concept name, drug class and brand/generic flags).</summary>
    public class MedicationSearchDbHelper : IMedicationSearchDbHelper
    {
        private static readonly MedicationSearchDbHelper s_instance = new MedicationSearchDbHelper();
        public static MedicationSearchDbHelper Instance { get { return s_instance; } }

        /// <summary>
        /// The medications whose name is like the filter's name (case ignored; "%" for any), of the kinds
        /// asked for (brands, generics), hidden ones only where asked, limited to the given ids where there are any.
        /// </summary>
        public MedSearchData[] SearchForMedications(MedSearchFilter filter)
        {
            List<SmartParam> p = new List<SmartParam>();
            StringBuilder sql = new StringBuilder("SELECT med_id, med_name, full_med_name, etc_id, dosage_form_desc, strength_unit_form, "
                + "strength_unit_route_form FROM med_search WHERE UPPER(full_med_name) LIKE @med_name");
            p.Add(new SmartParam("@med_name", (filter.MedName ?? string.Empty).ToUpperInvariant() + "%"));
            if (filter.BrandOnly && !filter.GenericOnly)
                sql.Append(" AND brand_ind = 'Y'");
            else if (filter.GenericOnly && !filter.BrandOnly)
                sql.Append(" AND generic_ind = 'Y'");
            if (!filter.IncludeHiddenMeds)
                sql.Append(" AND NOT EXISTS (SELECT 1 FROM med_hidden h WHERE h.med_id = med_search.med_id AND h.hidden_ind = 'Y')");
            if (filter.MedIds.Count > 0)
            {
                sql.Append(" AND med_id IN (");
                for (int i = 0; i < filter.MedIds.Count; i++)
                {
                    sql.Append(i == 0 ? "@med_id" : ", @med_id").Append(i);
                    p.Add(new SmartParam("@med_id" + i, filter.MedIds[i]));
                }
                sql.Append(")");
            }
            sql.Append(" ORDER BY med_name, full_med_name");

            List<MedSearchData> list = new List<MedSearchData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(sql.ToString(), client, p.ToArray()))
            {
                for (int i = 0; i < table.Count; i++)
                {
                    SmartRow row = table[i];
                    list.Add(new MedSearchData
                    {
                        MedId = row["med_id"].GetInt32Safe(),
                        MedName = row["med_name"].GetString(),
                        FullMedName = row["full_med_name"].GetString(),
                        EnhancedTheraputicClassId = row["etc_id"].GetInt32Safe(),
                        MedDosageFromDesc = row["dosage_form_desc"].GetString(),
                        MedStrengthUnitForm = row["strength_unit_form"].GetString(),
                        MedStrengthUnitRouteForm = row["strength_unit_route_form"].GetString()
                    });
                }
            }
            return list.ToArray();
        }
    }
}
