// The e-prescribing message library: finds a drug's NDC from the free text of a medication.
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.Erx.Data
{
    public class MedParse
    {
        /// <summary>The drugs whose description matches the text, ignoring case (column ndc_id).</summary>
        public DataSet FindMed(string medName, ClientDatabaseConnection db)
        {
            DataSet ds = new DataSet();
            DataTable table = new DataTable("meds");
            using (IDataReader reader = db.Query("SELECT ndc_id, description FROM erx_medication_mstr WHERE UPPER(description) = UPPER(p1)",
                CommandBehavior.Default, new SmartParam("p1", (medName ?? string.Empty).Trim())))
            {
                table.Load(reader);
            }
            ds.Tables.Add(table);
            return ds;
        }
    }
}
