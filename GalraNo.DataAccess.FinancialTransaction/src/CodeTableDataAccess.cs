/*
 * Reads rows of the code_tables table into CodeTableData objects, and only rows whose delete_ind
 * is 'N' are returned. Each public query passes a WHERE fragment and its parameters to Get. Get
 * builds the SELECT and runs it through ExecuteRead, using either the injected client or a client
 * it opens and disposes for the process instance. FromReader maps each row to an object.
 */
namespace GalraNo.DataAccess.FinancialTransaction
{
  #region using statements
  using System;
  using System.Collections.Generic;
  using System.Text;
  using GalraNo.Contract.FinancialTransaction;
  using GalraNo.Core;
  using GalraNo.Data;
  #endregion

  public class CodeTableDataAccess : ICodeTableDataAccess
  {
    /// <summary>
    /// Optional shared connection. When it is null, each query opens and disposes its own
    /// DatabaseClient; this class never disposes an injected one.
    /// </summary>
    private DatabaseClient _dbClient;

    public CodeTableDataAccess()
    {
    }

    public CodeTableDataAccess(DatabaseClient dbClient)
    {
      _dbClient = dbClient;
    }
    
    public IEnumerable<CodeTableData> GetPlaceOfService(string code)
    {
      // Null or empty codes are rejected before any database work is done.
      if (String.IsNullOrEmpty(code))
      {
        throw new ArgumentException("GetPlaceOfService code parameter must be specified");
      }

      // The code value is bound as a parameter, so only the code_type literal is fixed in the SQL
      // text.
      return Get("code_type = 'place_serv' and code = @code", new SmartParam("@code", code));
    }

		public IEnumerable<CodeTableData> GetAll()
		{
			// With an empty fragment, Get adds only the delete_ind filter, so this returns every
			// non-deleted code row.
			return Get(string.Empty);
		}
		
    private CodeTableData FromReader(SmartDataReader reader)
    {
			var data = new CodeTableData();
		  // A null or empty attribute1 maps to false. Otherwise only the exact string "Y" gives
		  // true, so "y" and "N" both give false.
		  if(reader["attribute1"] == null || string.IsNullOrEmpty(reader["attribute1"].ToString()))
		  {
		    data.Attribute1 = false;
		  }
		  else
		  {
        data.Attribute1 = (((NGValue)reader["attribute1"]).GetString() == "Y" ? true : false);
		  }
      data.Code = ((NGValue)reader["code"]).GetString();
      data.CodeType = ((NGValue)reader["code_type"]).GetString();
      data.Description = ((NGValue)reader["description"]).GetString();
		  return data;
    }

    private string ColumnNames
    {
      get { return "code_type,code,description,attribute1"; }
    }

    private IEnumerable<CodeTableData> Get(string whereClause, params SmartParam[] parms)
		{
			List<CodeTableData> ret = new List<CodeTableData>();

			string sql = "SELECT " + ColumnNames + " FROM code_tables ";
			if (!string.IsNullOrEmpty(whereClause))
			{
				// The delete filter is appended after the caller's fragment. For example,
				// GetPlaceOfService yields "WHERE code_type = 'place_serv' and code = @code and
				// delete_ind='N'".
				sql = sql + " WHERE " + whereClause + " and delete_ind='N'";
			}
			else
			{
			  sql += " WHERE delete_ind='N'";
			}

			if (_dbClient == null)
			{
				using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					ret = ExecuteRead(ret, sql, client, parms);
				}
			}
			else
			{
				ret = ExecuteRead(ret, sql, _dbClient, parms);
			}

			return ret;
		}

		/// <summary>
		/// Appends to the passed list and returns that same list. The reader is disposed when the
		/// loop ends, even if mapping throws.
		/// </summary>
		private List<CodeTableData> ExecuteRead(List<CodeTableData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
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
	}
}
