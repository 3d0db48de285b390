/*
 * Mirrors DocHoldingTank column for column, but over a row of the backup table
 * doc_holding_tank_bk. The row comes from DocHoldingTankBackupCollection, which creates it, adds
 * it to its table and writes that table to the database. Getters convert the named column of the
 * row held by the base class, and setters write it back, mostly through SetProperty. Ssn and Zip
 * are normalized on the way in. DocumentData and DocumentDataString share a single column.
 */
using System;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo.Interfaces.HoldingTankMigrator
{
  public class DocHoldingTankBackup : RowCommon
  {
    /// <summary>
    /// Back-reference to the backup collection that created this object's row, assigned only in the
    /// constructor.
    /// </summary>
    private DocHoldingTankBackupCollection docHoldingTankBackupCollection;

    /// <summary>
    /// The row is expected to come from the backup collection's table via New, and is handed to the
    /// base class that every property below works on.
    /// </summary>
    public DocHoldingTankBackup(DocHoldingTankBackupCollection docHoldingTankBackupCollection, SmartRow DocHoldingTankBackupDR, AgentInfo agentInfo)
      : base(agentInfo, DocHoldingTankBackupDR)
    {
      this.docHoldingTankBackupCollection = docHoldingTankBackupCollection;
    }

    /// <summary>
    /// Key column of the backup row, set like any other column; nothing here generates it.
    /// </summary>
    public System.Guid Id
    {
      get
      {
        return innerDR["id"].GetSysGuid();
      }
      set
      {
        SetProperty(innerDR, "id", value);
      }
    }

    public string EnterpriseId
    {
      get
      {
        return innerDR["enterprise_id"].GetString();
      }
      set
      {
        SetProperty(innerDR, "enterprise_id", value);
      }
    }

    public string PracticeId
    {
      get
      {
        return innerDR["practice_id"].GetString();
      }
      set
      {
        SetProperty(innerDR, "practice_id", value);
      }
    }

    public System.Guid ProviderId
    {
      get
      {
        return innerDR["provider_id"].GetSysGuid();
      }
      set
      {
        SetProperty(innerDR, "provider_id", value);
      }
    }

    public System.Guid LocationId
    {
      get
      {
        return innerDR["location_id"].GetSysGuid();
      }
      set
      {
        SetProperty(innerDR, "location_id", value);
      }
    }

    /// <summary>
    /// Uses GetInt32Safe where the other getters use the plain typed readers.
    /// </summary>
    public int ExternalSystemId
    {
      get
      {
        return innerDR["external_system_id"].GetInt32Safe();
      }
      set
      {
        SetProperty(innerDR, "external_system_id", value);
      }
    }

    public string ExternalDocumentId
    {
      get
      {
        return innerDR["external_document_id"].GetString();
      }
      set
      {
        SetProperty(innerDR, "external_document_id", value);
      }
    }

    public string ExternalPatientId
    {
      get
      {
        return innerDR["external_patient_id"].GetString();
      }
      set
      {
        SetProperty(innerDR, "external_patient_id", value);
      }
    }

    /// <summary>
    /// Kept as a DateTime, whereas DOB below is held as a string, so the two are converted
    /// differently.
    /// </summary>
    public System.DateTime EncounterDate
    {
      get
      {
        return innerDR["encounter_date"].GetDateTime();
      }
      set
      {
        SetProperty(innerDR, "encounter_date", value);
      }
    }

    public string DocumentDescription
    {
      get
      {
        return innerDR["document_description"].GetString();
      }
      set
      {
        SetProperty(innerDR, "document_description", value);
      }
    }

    public string FileFormat
    {
      get
      {
        return innerDR["file_format"].GetString();
      }
      set
      {
        SetProperty(innerDR, "file_format", value);
      }
    }

    public string ToDoCategoryName
    {
      get
      {
        return innerDR["todo_category_name"].GetString();
      }
      set
      {
        SetProperty(innerDR, "todo_category_name", value);
      }
    }

    public string ToDoSubject
    {
      get
      {
        return innerDR["todo_subject"].GetString();
      }
      set
      {
        SetProperty(innerDR, "todo_subject", value);
      }
    }

    public string ViewCategoryName
    {
      get
      {
        return innerDR["view_category_name"].GetString();
      }
      set
      {
        SetProperty(innerDR, "view_category_name", value);
      }
    }

    public string LastName
    {
      get
      {
        return innerDR["last_name"].GetString();
      }
      set
      {
        SetProperty(innerDR, "last_name", value);
      }
    }

    public string FirstName
    {
      get
      {
        return innerDR["first_name"].GetString();
      }
      set
      {
        SetProperty(innerDR, "first_name", value);
      }
    }

    public string MiddleName
    {
      get
      {
        return innerDR["middle_name"].GetString();
      }
      set
      {
        SetProperty(innerDR, "middle_name", value);
      }
    }

    public string DOB
    {
      get
      {
        return innerDR["dob"].GetString();
      }
      set
      {
        SetProperty(innerDR, "dob", value);
      }
    }

    public string Sex
    {
      get
      {
        return innerDR["sex"].GetString();
      }
      set
      {
        SetProperty(innerDR, "sex", value);
      }
    }

    public string Ssn
    {
      // Convert Formatted SSN (123-45-6789) to GalraNo SSN (123456789) when setting Ssn property value
      get
      {
        return innerDR["ssn"].GetString();
      }
      set
      {
        // The stored value is the normalized one, so reading Ssn afterwards yields the converted
        // form rather than the text that was set.
        SetProperty(innerDR, "ssn", (new SmartValue(value)).GetNGSSN());
      }
    }

    public string AddressLine1
    {
      get
      {
        return innerDR["address_line_1"].GetString();
      }
      set
      {
        SetProperty(innerDR, "address_line_1", value);
      }
    }

    public string AddressLine2
    {
      get
      {
        return innerDR["address_line_2"].GetString();
      }
      set
      {
        SetProperty(innerDR, "address_line_2", value);
      }
    }

    public string City
    {
      get
      {
        return innerDR["city"].GetString();
      }
      set
      {
        SetProperty(innerDR, "city", value);
      }
    }

    public string State
    {
      get
      {
        return innerDR["state"].GetString();
      }
      set
      {
        SetProperty(innerDR, "state", value);
      }
    }

    public string Zip
    {
      get
      {
        return innerDR["zip"].GetString();
      }
      set
      {
        // Normalized through SmartValue.GetNGZip before storing, so the getter returns that
        // result, not the original input.
        SetProperty(innerDR, "zip", (new SmartValue(value)).GetNGZip());
      }
    }

    /// <summary>
    /// Shares the document_data column with DocumentData, so a write through either property
    /// replaces what both return.
    /// </summary>
    public string DocumentDataString
    {
      get
      {
        return innerDR["document_data"].GetString();
      }
      set
      {
        // Bypasses SetProperty and stores ASCII bytes directly. Null throws ArgumentNullException
        // from Encoding.ASCII.GetBytes, and characters outside ASCII are written as '?'.
        innerDR["document_data"] = new SmartValue(System.Text.Encoding.ASCII.GetBytes(value));
      }
    }

    public System.Byte[] DocumentData
    {
      get
      {
        return innerDR["document_data"].GetBytes();
      }
      set
      {
        // The byte array is put into the column as given, without going through SetProperty.
        innerDR["document_data"] = new SmartValue(value);
      }
    }

    public System.Guid PersonId
    {
      get
      {
        return innerDR["person_id"].GetSysGuid();
      }
      set
      {
        SetProperty(innerDR, "person_id", value);
      }
    }

    public string CustomData
    {
      get
      {
        return innerDR["custom_data"].GetString();
      }
      set
      {
        // Same ASCII encoding as DocumentDataString, so null throws and non-ASCII characters
        // become '?'. The value is read back through GetString.
        innerDR["custom_data"] = new SmartValue(System.Text.Encoding.ASCII.GetBytes(value));
      }
    }

    public string ErrorDescription
    {
      get
      {
        return innerDR["error_desc"].GetString();
      }
      set
      {
        // Written through SetProperty like the other text columns.
        SetProperty(innerDR, "error_desc", value);
      }
    }
  }
}
