/*
 * Looks up payer records for search screens: one payer by ID, a filtered list from payer_mstr, or
 * the default payer tied to a person from person_payer. Each public method opens a DatabaseClient
 * and fills one of two SELECT templates by putting a WHERE clause into its {0} slot. It runs the
 * query through SmartDataTable with named parameters and maps every row to a SearchResult through
 * ProcessQueryResults. The filter builders add each parameter they reference to a list the caller
 * then passes to the query, so the clause text and the parameter array must be built together.
 * Failures are rethrown wrapped with a method-specific message, and the table and client are
 * disposed in finally blocks.
 */
using System;
using System.Text;
using System.Data;
using System.Collections.Generic;

using GalraNo.BusinessEntity;

using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.DataAccess
{
  public class PayerDAL
  {
    /// <summary>
    /// Optional filter values for GetAllPayers. A null or empty property adds no condition, and
    /// each property is matched against the column of the same name.
    /// </summary>
    public class SearchParameters
    {
      public string contact_phone { get; set; }
      public string contact_fax { get; set; }
      public string contact_ext { get; set; }
      public string contact_middle_name { get; set; }
      public string contact_first_name { get; set; }
      public string contact_last_name { get; set; }
      public string zip { get; set; }
      public string state { get; set; }
      public string city { get; set; }
      public string address_line_2 { get; set; }
      public string address_line_1 { get; set; }
      public string payer_name { get; set; }
    }

    private static readonly string APP_NAME = @"GalraNo.DataAccess.PayerDAL";

    /// <summary>
    /// SELECT template over payer_mstr. {0} takes a clause that begins with WHERE, and rows come
    /// back sorted by payer_name.
    /// </summary>
    private static string PayerMasterBaseQuery
    {
      get
      {
        return @" SELECT payer_id, payer_name, address_line_1, address_line_2, city, state, zip, contact_last_name, " 
                      + @" contact_first_name, contact_middle_name, contact_phone, contact_ext, contact_fax " 
                      + @" FROM payer_mstr {0} ORDER BY payer_name" 
                      ;
      }
    }

    /// <summary>
    /// Same column list as PayerMasterBaseQuery but over person_payer. contact_phone_ext is aliased
    /// to contact_ext so ProcessQueryResults can read both result shapes with one set of column
    /// names. Rows are sorted by def_cob, and GetPayerByPatientID keeps only the first.
    /// </summary>
    private static string PersonPayerBaseQuery
    {
      get
      {
        return @" SELECT payer_id, payer_name, address_line_1, address_line_2, city, state, zip, contact_last_name, " 
                      + @" contact_first_name, contact_middle_name, contact_phone, " 
                      + @" contact_phone_ext as contact_ext, " 
                      + @" contact_fax " 
                      + @" FROM person_payer {0} ORDER BY def_cob" 
                      ;
      }
    }

    /// <summary>
    /// Maps each row, in query order, to a SearchResult with trimmed text. DBNull values become
    /// empty strings through ToString, and the ID is copied without trimming. An empty result set
    /// yields an empty list, not null.
    /// </summary>
    private static List<ISearchResult> ProcessQueryResults(SmartDataTable sdt)
    {
      List<ISearchResult> results = new List<ISearchResult>();

      foreach (DataRow row in sdt.DataTable.Rows)
      {
        SearchResult result = new SearchResult();

        result.Name = row["payer_name"].ToString().Trim();
        result.LastName = row["contact_last_name"].ToString().Trim();
        result.FirstName = row["contact_first_name"].ToString().Trim();
        result.MiddleName = row["contact_middle_name"].ToString().Trim();
        result.Address1 = row["address_line_1"].ToString().Trim();
        result.Address2 = row["address_line_2"].ToString().Trim();
        result.City = row["city"].ToString().Trim();
        result.State = row["state"].ToString().Trim();
        result.Zip = row["zip"].ToString().Trim();
        result.Phone = row["contact_phone"].ToString().Trim();
        result.Ext = row["contact_ext"].ToString().Trim();
        result.Fax = row["contact_fax"].ToString().Trim();
        result.ID = row["payer_id"].ToString();

        results.Add(result);
      }

      return results;
    }

    private static string BuildPayerMasterWhereParameter(string s, string sDbFieldName, List<SmartParam> lstParams)
    {
      if (string.IsNullOrEmpty(s))
        return "";

      string sParamName = "@p" + sDbFieldName;
      // A whitespace-only value becomes the pattern "%", which still adds a condition and matches
      // any non-null value in that column.
      string sValue = s.Trim().Length == 0 ? string.Empty : s.Replace("*", "%");
      lstParams.Add(new SmartParam(sParamName, sValue + "%"));

      return string.Format(" AND {0} like {1} ", sDbFieldName, sParamName);
    }

    private static string BuildPersonPayerWhereClause()
    {
      StringBuilder sb = new StringBuilder();

      sb.Append(" WHERE active_ind = 'Y' ");
      sb.Append(@" AND person_id = @pPersonID ");

      return sb.ToString();
    }

    /// <summary>
    /// Always starts with delete_ind = 'N', so a null parms returns every undeleted payer. Each
    /// non-empty property adds one AND condition and one parameter. Parameter names are built from
    /// distinct column names, so they cannot collide.
    /// </summary>
    private static string BuildPayerMasterWhereClause(SearchParameters parms, List<SmartParam> lstParams)
    {
      StringBuilder sb = new StringBuilder();

      sb.Append(" WHERE delete_ind = 'N' ");
      if (parms != null)
      {
        try
        {
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.contact_phone, @"contact_phone", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.contact_fax, @"contact_fax", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.contact_ext, @"contact_ext", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.contact_middle_name, @"contact_middle_name", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.contact_first_name, @"contact_first_name", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.contact_last_name, @"contact_last_name", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.zip, @"zip", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.state, @"state", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.city, @"city", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.address_line_2, @"address_line_2", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.address_line_1, @"address_line_1", lstParams));
          sb.AppendFormat(@"{0}", BuildPayerMasterWhereParameter(parms.payer_name, @"payer_name", lstParams)); 
        }
        catch (Exception ex)
        {
          throw new Exception(@"PayerDAL unable to build WHERE clause.", ex);
        }
      }
      return sb.ToString();
    }

    private static string BuildWhereClause()
    {
      return " WHERE delete_ind = 'N' AND payer_id = @pPayerID";
    }

    /// <summary>
    /// Returns the first undeleted payer whose payer_id matches. It returns null when nothing
    /// matches or when sID is empty, in which case no query is run. A null sID makes the Equals
    /// call throw inside the try, so it surfaces as the wrapped exception.
    /// </summary>
    public static ISearchResult GetPayerByID(string sID)
    {
      SmartDataTable sdt = null;
      List<ISearchResult> results = new List<ISearchResult>();
      DatabaseClient dbClient = null;
      try
      {
        dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);

        if (!sID.Equals(string.Empty))
        {
          string sQuery = PayerMasterBaseQuery;

          sdt = new SmartDataTable(string.Format(sQuery, BuildWhereClause()), dbClient, new SmartParam(@"@pPayerID", sID));
          results = ProcessQueryResults(sdt);
        }
      }
      catch (Exception ex)
      {
        throw new Exception(@"PayerDAL error in GetPayerByID.", ex);
      }
      finally
      {
        if (sdt != null)  sdt.Dispose();
        if (dbClient != null)  dbClient.Dispose();
      }

      if (results.Count > 0)
        return results[0];
      else
        return null;
    }

    /// <summary>
    /// Builds the clause and its parameter list in one step before the query, because
    /// SmartDataTable must receive every parameter the clause refers to. Returns an empty list when
    /// nothing matches.
    /// </summary>
    public static List<ISearchResult> GetAllPayers(SearchParameters parms)
    {
      SmartDataTable sdt = null;
      List<ISearchResult> results = new List<ISearchResult>();
      DatabaseClient dbClient = null;
      try
      {
        dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
        string sQuery = PayerMasterBaseQuery;

        List<SmartParam> lstParams = new List<SmartParam>();
        string sWhere = BuildPayerMasterWhereClause(parms, lstParams);

        sdt = new SmartDataTable(string.Format(sQuery, sWhere), dbClient, lstParams.ToArray());
        results = ProcessQueryResults(sdt);
      }
      catch (Exception ex)
      {
        throw new Exception(@"PayerDAL error in GetAllPayers.", ex);
      }
      finally
      {
        if (sdt != null) sdt.Dispose();
        if (dbClient != null) dbClient.Dispose();
      }
      return results;
    }

    /// <summary>
    /// Returns the person's first active person_payer row in def_cob order. It returns null when
    /// there is no such row or when sPersonID is empty. A null sPersonID throws inside the try and
    /// is rethrown wrapped.
    /// </summary>
    public static ISearchResult GetPayerByPatientID(string sPersonID)
    {
      SmartDataTable sdt = null;
      List<ISearchResult> results = new List<ISearchResult>();
      DatabaseClient dbClient = null;
      try
      {
        dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);

        if (!sPersonID.Equals(string.Empty))
        {
          string sQuery = PersonPayerBaseQuery;

          sdt = new SmartDataTable(string.Format(sQuery, BuildPersonPayerWhereClause()), dbClient, new SmartParam(@"@pPersonID", sPersonID));
          results = ProcessQueryResults(sdt);
        }
      }
      catch (Exception ex)
      {
        throw new Exception(@"PayerDAL error in GetPayerByID.", ex);
      }
      finally
      {
        if (sdt != null) sdt.Dispose();
        if (dbClient != null) dbClient.Dispose();
      }

      if (results.Count > 0)
        return results[0];
      else
        return null;
    }
  }
}
