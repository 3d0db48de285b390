/*
 * Looks up the code and description pairs of one code type, leaving out rows flagged 'Y' as
 * deleted, and returns them as a dictionary keyed by code. The rows are read after the client is
 * disposed.
 */
using GalraNo.Data;
using System.Data;
using System.Collections.Generic;

namespace GalraNo.DataAccess
{
    // this is our default implementation
    // new implementations can be created with different databases as necessary

    public class CodeTablesDbHelper : ICodeTablesDbHelper
    {
		/// <summary>
		/// A row whose delete_ind is NULL also drops out, because in SQL a comparison with NULL is
		/// never true.
		/// </summary>
		private const string GetCodeTablesSql = @"SELECT code, description FROM code_tables WHERE code_type = @pCodeType 
			AND delete_ind != 'Y' ORDER BY description ASC";

        public Dictionary<string, string> GetCodeTables(string codeType)
        {
            DataSet codeTables;

            using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                var sdt = new SmartDataTable(GetCodeTablesSql, client, new SmartParam[] { new SmartParam("@pCodeType", codeType) });

                codeTables = sdt.DataTable.DataSet;
            }

            Dictionary<string, string> ides = new Dictionary<string, string>();
            if (codeTables.Tables[0].Rows.Count > 0)
            {                
                foreach (DataRow dr in codeTables.Tables[0].Rows)
                {
                    string id = dr[0].ToString();
                    string desc = dr[1].ToString();

                    // If a code appears twice, Dictionary.Add throws and the whole lookup fails.
                    ides.Add(id,desc);                    
                }
            }

            return ides;
        }
    }
}
