/*
 * Reads and writes allergy reaction rows in allergy_rxns_mstr through a DatabaseClient that is
 * created per call and disposed in a finally block. Reading maps 'Y' flags to true. Saving either
 * updates a row by id or inserts one with a new GUID id. Exceptions in both methods are logged and
 * not rethrown, so callers get a partial or empty list, or false.
 */
using System;
using System.Collections.Generic;
using System.Text;
using GalraNo.EMR.Data;
using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo.EMR.Dialogs.Allergies
{
    public class AllergyReactionService
    {
        /// <summary>
        /// Rows arrive common first ('Y' sorts above 'N' when descending), then by description, and
        /// the presenter keeps that order. Any flag value other than 'Y' becomes false. If reading
        /// fails partway, the rows read so far are returned.
        /// </summary>
        public List<AllergyRxn> GetAllAllergyRxns()
        {
            var rxns = new List<AllergyRxn>();
            var dCli = default(DatabaseClient);

            try
            {
                var sQuery = "SELECT id,description,snomed_code,common_flag,delete_ind FROM allergy_rxns_mstr order by common_flag desc,description";

                dCli = new DatabaseClient(InstanceMgr.ProcessInstance);

                using (var dt = new SmartDataTable(sQuery, dCli))
                {
                    foreach (SmartRow row in dt)
                    {
                        var rxn = new AllergyRxn();
                        rxn.uniq_id = row["id"].GetString();
                        rxn.desc = row["description"].GetString();
                        rxn.snomed_code = row["snomed_code"].GetString();
                        rxn.iscommon = row["common_flag"].GetChar().Equals('Y') ? true : false;
                        rxn.ishidden = row["delete_ind"].GetChar().Equals('Y') ? true : false;

                        rxns.Add(rxn);
                    }
                }
            }
            catch (Exception excep)
            {
                EventTracer.Instance.LogEvent(excep);
            }
            finally
            {
                if (dCli != null)
                {
                    dCli.Dispose();
                }
            }

            return rxns;
        }

        public bool SaveAllergyRxn(AllergyRxn rxn, bool bUpdate, int userId)
        {
            var dCli = default(DatabaseClient);

            try
            {
                dCli = new DatabaseClient(InstanceMgr.ProcessInstance);
                // True updates the row whose id equals rxn.uniq_id; false inserts a new row and
                // ignores rxn.uniq_id.
                if (bUpdate)
                {
                    List<SmartParam> paramList = new List<SmartParam>();
                    var sQuery = new StringBuilder();
                    // The flags are written as fixed 'Y' or 'N' literals chosen in code, while the
                    // description, SNOMED code, user and id are bound as named parameters.
                    sQuery.Append("UPDATE allergy_rxns_mstr set description = DESC, common_flag = ");

                    if (rxn.iscommon)
                    {
                        sQuery.Append("'Y',delete_ind = ");
                    }
                    else
                    {
                        sQuery.Append("'N',delete_ind = ");
                    }

                    if (rxn.ishidden)
                    {
                        sQuery.Append("'Y', ");
                    }
                    else
                    {
                        sQuery.Append("'N', ");
                    }
                    
                    sQuery.Append("snomed_code = SNOMED, modified_by = MODIFIED_BY, modify_timestamp = GETDATE() WHERE id = PARAM_ID ");

                    string sql = sQuery.ToString();
                    var sSafeDescription = EMR.Data.NGDB.UnEscapeString(EMR.Data.NGDB.EscapeSpecialChars(rxn.desc));
                    paramList.Add(new SmartParam("DESC", rxn.desc));
                    // A null SNOMED code is stored as an empty string.
                    paramList.Add(new SmartParam("SNOMED", rxn.snomed_code ?? string.Empty));
                    paramList.Add(new SmartParam("MODIFIED_BY", userId));
                    paramList.Add(new SmartParam("PARAM_ID", rxn.uniq_id));

                    var itry = dCli.ExecuteNonQuery(sql, paramList.ToArray());
                    // True only when at least one row changed, e.g. false when no row has that id.
                    return (itry > 0) ? true : false;                    
                }
                else
                {
                    // The new id is not copied back to rxn; the presenter reloads all rows after
                    // saving to see it.
                    var guid = System.Guid.NewGuid();
                    var sId = guid.ToString();
                    var sSafeDescription = EMR.Data.NGDB.UnEscapeString(EMR.Data.NGDB.EscapeSpecialChars(rxn.desc));
                    // Both timestamps come from the database server's clock, and both user columns
                    // get the same id.
                    var query = "INSERT INTO allergy_rxns_mstr \r\n" +
                                  "(id,description,delete_ind,common_flag,snomed_code,created_by,create_timestamp,modified_by,modify_timestamp) " +
                                  " values " +
                                  " (PARAM_ID,DESC,'" + ((rxn.ishidden) ? "Y" : "N") + "','" + ((rxn.iscommon) ? "Y" : "N") + "',SNOMED,CREATED_BY, getdate() ,MODIFIED_BY, getdate()) ";

                    List<SmartParam> paramList = new List<SmartParam>();
                    paramList.Add(new SmartParam("PARAM_ID", sId));
                    paramList.Add(new SmartParam("DESC", sSafeDescription));
                    paramList.Add(new SmartParam("SNOMED", rxn.snomed_code ?? string.Empty));
                    paramList.Add(new SmartParam("CREATED_BY", userId));
                    paramList.Add(new SmartParam("MODIFIED_BY", userId));

                    var itry = dCli.ExecuteNonQuery(query, paramList.ToArray());
                    return (itry > 0) ? true : false;
                }
            }
            catch (Exception excep)
            {
                EventTracer.Instance.LogEvent(excep);
            }
            finally
            {
                if (dCli != null)
                {
                    dCli.Dispose();
                }
            }
            // Reached only after an exception, which has already been logged.
            return false;
        }
    }
}
