/*
 * Loads employer_mstr rows, aliased em, into EmployerMasterData objects. Read adds an optional
 * WHERE fragment to a standard SELECT, while ReadSql runs a complete query unchanged. Both pass
 * the SQL to ExecuteRead, on either the injected client or a client opened and disposed for the
 * process instance. FromReader maps each row by column name, so every query must select
 * ColumnNames. Single-record lookups return the first mapped row or null.
 */
namespace GalraNo.DataAccess.FinancialTransaction
{
  #region using statements
  using System;
  using System.Collections.Generic;
  using System.Linq;
  using GalraNo.Contract.FinancialTransaction;
  using GalraNo.Core;
  using GalraNo.Data;
  #endregion

  public class EmployerMasterDataAccess : IEmployerMasterDataAccess
  {
    /// <summary>
    /// Optional shared connection. When it is null, each query uses its own short-lived client; an
    /// injected client is never disposed here.
    /// </summary>
    private DatabaseClient _dbClient;

    public EmployerMasterDataAccess()
    {
    }

    public EmployerMasterDataAccess(DatabaseClient dbClient)
    {
      _dbClient = dbClient;
    }

    public EmployerMasterData GetByEmployerId(Guid employerId)
    {
      // Read does not add the delete filter when a fragment is given, so the fragment must include
      // em.delete_ind='N' itself.
      var employer = Read("employer_id = @employerId and em.delete_ind='N'", new SmartParam("@employerId", employerId));
      // FirstOrDefault returns null when no non-deleted employer has this id.
      return employer.FirstOrDefault();
    }

    public EmployerMasterData GetEmployeePrimaryEmployer(Guid personId)
    {
      string query = "SELECT " + this.ColumnNames + " from employer_mstr em";
      // The person filter sits in the join condition, so the inner join drops every employer not
      // linked to this person.
      query += " INNER JOIN person_employers pe ON em.employer_id = pe.employer_id and pe.person_id = @personId ";
      query += " WHERE em.delete_ind='N' ";
      // Sorting primary_ind descending puts rows with the greatest indicator value first, and
      // FirstOrDefault keeps only that row. When several rows tie, this query does not fix the
      // order among them.
      query += " ORDER BY pe.primary_ind desc ";

      // ReadSql is used instead of Read because this query already has its own WHERE and ORDER BY
      // clauses.
      var employer = ReadSql(query, new SmartParam("@personId", personId));
      return employer.FirstOrDefault();
    }
    
    public IEnumerable<EmployerMasterData> GetAll()
    {
      // With an empty fragment, Read adds only the em.delete_ind='N' filter, so this returns every
      // non-deleted employer.
      return Read(string.Empty);
    }

    private IEnumerable<EmployerMasterData> Read(string where, params SmartParam[] parameters)
    {
      string sql = "SELECT " + this.ColumnNames + " from employer_mstr em";

      // Exactly one of the two is applied: the caller's fragment or the default delete filter,
      // never both together.
      if (!string.IsNullOrEmpty(where))
      {
        sql = sql + " WHERE " + where;
      }
      else
      {
        sql += " WHERE em.delete_ind='N'";
      }

      List<EmployerMasterData> ret = new List<EmployerMasterData>();

      if (_dbClient == null)
      {
        using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
        {
          ret = this.ExecuteRead(sql, client, parameters);
        }
      }
      else
      {
        ret = this.ExecuteRead(sql, _dbClient, parameters);
      }
      
      return ret;
    }

    /// <summary>
    /// Builds a new list for each call. The reader is disposed after the loop, even if mapping a
    /// row throws.
    /// </summary>
    private List<EmployerMasterData> ExecuteRead(string sql, DatabaseClient client, SmartParam[] parameters)
    {
      List<EmployerMasterData> ret = new List<EmployerMasterData>();
      using (SmartDataReader reader = new SmartDataReader(sql, client, parameters))
      {
        while (reader.Read())
        {
          ret.Add(this.FromReader(reader));
        }
      }
      return ret;
    }

    /// <summary>
    /// Chooses the connection the same way as Read, but runs the given SQL as is, with no WHERE or
    /// delete filter added.
    /// </summary>
    private IEnumerable<EmployerMasterData> ReadSql(string sql, params SmartParam[] parameters)
    {
      List<EmployerMasterData> ret = new List<EmployerMasterData>();

      if (_dbClient == null)
      {
        using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
        {
          ret = this.ExecuteRead(sql, client, parameters);
        }
      }
      else
      {
        ret = this.ExecuteRead(sql, _dbClient, parameters);
      }

      return ret;
    }
    
    /// <summary>
    /// Each property is read by column name, so each name here must appear in ColumnNames. The id,
    /// boolean and timestamp columns use the Safe getters, while created_by and modified_by use
    /// GetInt32.
    /// </summary>
    private EmployerMasterData FromReader(SmartDataReader reader)
    {
      EmployerMasterData data = new EmployerMasterData
      {
        EmployerId = ((NGValue)reader["employer_id"]).GetSysGuidSafe(),
        Name = ((NGValue)reader["name"]).GetString(),
        Phone = ((NGValue)reader["phone"]).GetString(),
        PhoneExt = ((NGValue)reader["phone_ext"]).GetString(),
        Fax = ((NGValue)reader["fax"]).GetString(),
        EmailAddress = ((NGValue)reader["email_address"]).GetString(),
        AddressLine1 = ((NGValue)reader["address_line_1"]).GetString(),
        AddressLine2 = ((NGValue)reader["address_line_2"]).GetString(),
        City = ((NGValue)reader["city"]).GetString(),
        State = ((NGValue)reader["state"]).GetString(),
        Zip = ((NGValue)reader["zip"]).GetString(),
        CountyId = ((NGValue)reader["county_id"]).GetSysGuidSafe(),
        CountryId = ((NGValue)reader["country_id"]).GetSysGuidSafe(),
        ContactLastName = ((NGValue)reader["contact_last_name"]).GetString(),
        ContactFirstName = ((NGValue)reader["contact_first_name"]).GetString(),
        ContactMiddleName = ((NGValue)reader["contact_middle_name"]).GetString(),
        ContactPhone = ((NGValue)reader["contact_phone"]).GetString(),
        ContactPhoneExt = ((NGValue)reader["contact_phone_ext"]).GetString(),
        SecConLastName = ((NGValue)reader["sec_con_last_name"]).GetString(),
        SecConFirstName = ((NGValue)reader["sec_con_first_name"]).GetString(),
        SecConMiddleName = ((NGValue)reader["sec_con_middle_name"]).GetString(),
        SecConPhone = ((NGValue)reader["sec_con_phone"]).GetString(),
        SecConPhoneExt = ((NGValue)reader["sec_con_phone_ext"]).GetString(),
        SecAddressLine1 = ((NGValue)reader["sec_address_line_1"]).GetString(),
        SecAddressLine2 = ((NGValue)reader["sec_address_line_2"]).GetString(),
        SecCity = ((NGValue)reader["sec_city"]).GetString(),
        SecState = ((NGValue)reader["sec_state"]).GetString(),
        SecZip = ((NGValue)reader["sec_zip"]).GetString(),
        SecCountyId = ((NGValue)reader["sec_county_id"]).GetSysGuidSafe(),
        SecCountryId = ((NGValue)reader["sec_country_id"]).GetSysGuidSafe(),
        TypeOfBusiness = ((NGValue)reader["type_of_business"]).GetString(),
        ExternalId = ((NGValue)reader["external_id"]).GetString(),
        Note = ((NGValue)reader["note"]).GetString(),
        DeleteIndicator = ((NGValue)reader["delete_ind"]).GetBooleanSafe(),
        CreatedBy = ((NGValue)reader["created_by"]).GetInt32(),
        ModifiedBy = ((NGValue)reader["modified_by"]).GetInt32(),
        CreateTimestamp = ((NGValue)reader["create_timestamp"]).GetDateTimeSafe(),
        ModifyTimestamp = ((NGValue)reader["modify_timestamp"]).GetDateTimeSafe()
      };

      return data;
    }

    private string ColumnNames
    {
      get 
      {
        // Every column carries the em. prefix so the list stays unambiguous when joined with
        // person_employers, which also has an employer_id column.
        return " em.employer_id,  em.name,  em.phone,  em.phone_ext,  em.fax,  em.email_address,  em.address_line_1,  em.address_line_2,  em.city,  em.state,  em.zip,  em.county_id,  em.country_id,  em.contact_last_name,  em.contact_first_name,  em.contact_middle_name,  em.contact_phone,  em.contact_phone_ext,  em.sec_con_last_name,  em.sec_con_first_name,  em.sec_con_middle_name,  em.sec_con_phone,  em.sec_con_phone_ext,  em.sec_address_line_1,  em.sec_address_line_2,  em.sec_city,  em.sec_state,  em.sec_zip,  em.sec_county_id,  em.sec_country_id,  em.type_of_business,  em.external_id,  em.note,  em.delete_ind,  em.created_by,  em.modified_by,  em.create_timestamp,  em.modify_timestamp ";
      }
    }
  }
}
