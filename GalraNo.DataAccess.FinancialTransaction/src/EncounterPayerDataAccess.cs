/*
 * Reads encounter_payer rows into EncounterPayerData objects and checks payer_mstr for payers
 * whose AltClmSendAuthRef is '1' or '2'. Read builds the SELECT with an optional fragment and
 * passes it to ExecuteRead, on the injected client or on a client opened for the process instance.
 * FromReader maps each row. The payer check turns a comma-separated string into bound IN-list
 * parameters and reports whether any row matched. No delete filter is applied to encounter_payer
 * queries.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
  public class EncounterPayerDataAccess : IEncounterPayerDataAccess
  {
    /// <summary>
    /// Optional shared connection; an injected client is never disposed by this class.
    /// </summary>
    private DatabaseClient _dbClient;

    public EncounterPayerDataAccess() { }

    public EncounterPayerDataAccess(DatabaseClient dbClient)
    {
      _dbClient = dbClient;
    }

    public IEnumerable<EncounterPayerData> GetByEncounterId(Guid encounterId)
    {
      // The ORDER BY rides inside the fragment and works only because Read appends the fragment
      // last. Rows come back in ascending cob order.
      return Read("enc_id=@EncounterId ORDER BY cob", new SmartParam("@EncounterId", encounterId));
    }

    public bool GetPayerLineItemAuthRef(string strpayer)
    {
      List<SmartParam> parameters = new List<SmartParam>();
      List<string> parameterNames = new List<string>();
      // Null input is treated as empty, which ends up returning false without a query.
      foreach (string payer in (strpayer ?? string.Empty).Split(','))
      {
        // Whitespace, then single quotes, then whitespace again are trimmed. For example, "'A',
        // 'B'" yields @payer0=A and @payer1=B, giving IN (@payer0,@payer1).
        string value = payer.Trim().Trim('\'').Trim();
        if (value.Length == 0)
        {
          continue;
        }
        // The index comes from parameters.Count, so skipped empty entries leave no gaps in the
        // names.
        string name = "@payer" + parameters.Count;
        parameterNames.Add(name);
        parameters.Add(new SmartParam(name, value));
      }
      // With no usable payer id, an IN list cannot be built, so the method returns false without
      // querying.
      if (parameterNames.Count == 0)
      {
        return false;
      }
      string sql = "select 1 from payer_mstr where (AltClmSendAuthRef = '1' or AltClmSendAuthRef = '2') and payer_id in  (" + string.Join(",", parameterNames) + ") ";
      if (_dbClient == null)
      {
        // Both the client and the table are disposed when the method returns from inside the using
        // blocks.
        using(DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
        using (SmartDataTable data = new SmartDataTable(sql, client, parameters.ToArray()))
        {
            if(data.Count > 0)
            {
                return true;
            }
          return false;
        }
      }
      using (SmartDataTable data = new SmartDataTable(sql, _dbClient, parameters.ToArray()))
      {
          if(data.Count > 0)
          {
              return true;
          }
          return false;
      }
    }

        public IEnumerable<EncounterPayerData> GetAll()
        {
            // No WHERE clause of any kind is added, so every encounter_payer row is returned.
            return Read(string.Empty);
        }

    private EncounterPayerData FromReader(SmartDataReader reader)
    {
      // enterprise_id, practice_id and assign_benefits_code use ToString on the raw value rather
      // than the NGValue getters.
      return new EncounterPayerData {
         EnterpriseId = reader["enterprise_id"].ToString(),
         PracticeId = reader["practice_id"].ToString(),
         PersonId = ((NGValue)reader["person_id"]).GetSysGuidSafe(),
         EncounterId = ((NGValue)reader["enc_id"]).GetSysGuidSafe(),
         AssignBenefitsCode = reader["assign_benefits_code"].ToString(),
         CoordinationOfBenefits = ((NGValue)reader["cob"]).GetInt32(),
         PayerId = ((NGValue)reader["payer_id"]).GetSysGuidSafe()
      };
    }

    private IEnumerable<EncounterPayerData> Read(string where, params SmartParam[] parameters)
    {
      List<EncounterPayerData> ret = new List<EncounterPayerData>();
      string sql = " SELECT " + ColumnNames + " FROM encounter_payer ";

      if (!string.IsNullOrEmpty(where))
        sql = sql + " WHERE " + where;

      if (_dbClient == null)
      {
        using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
        {
          ret = ExecuteRead(parameters, ret, sql, client);
        }
      }
      else
      {
        ret = ExecuteRead(parameters, ret, sql, _dbClient);
      }

      return ret;
    }

    /// <summary>
    /// Appends each mapped row to the passed list and returns that same list.
    /// </summary>
    private List<EncounterPayerData> ExecuteRead(SmartParam[] parameters, List<EncounterPayerData> ret, string sql, DatabaseClient client)
    {
      using (SmartDataReader reader = new SmartDataReader(sql, client, parameters))
      {
        while (reader.Read())
        {
          ret.Add(FromReader(reader));
        }
      }

      return ret;
    }

    private string ColumnNames
    {
      get { return "enterprise_id, practice_id, person_id, enc_id, assign_benefits_code, cob, payer_id"; }
    }
  }
}
