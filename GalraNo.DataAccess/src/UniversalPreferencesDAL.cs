/*
 * Reads and writes per-user preference values in preference_list, keyed by preference_id and
 * user_id, and looks up a preference's name in preferences. Each method opens its own
 * DatabaseClient and a parameterised SmartDataTable, and using blocks dispose of both.
 */
using System.Data;
using GalraNo.Data;

namespace GalraNo.DataAccess
{
  public class UniversalPreferencesDAL
  {
    /// <summary>
    /// Returns true and the value from the first matching row. When the user has no row for that
    /// preference it returns false and leaves itemValue as an empty string.
    /// </summary>
    public static bool GetPreferenceValue(int preferenceId, int userId, out string itemValue)
    {
      string sSQL = @"SELECT preference_value FROM preference_list WHERE preference_id = @preference_id AND user_id = @user_id ";

      itemValue = string.Empty;

      using (DatabaseClient dbClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
      {
        using (SmartDataTable dt = new SmartDataTable(sSQL, dbClient, new SmartParam(@"@preference_id", preferenceId), new SmartParam(@"@user_id", userId)))
        {
          if (dt.Count == 0)
          {
            return false;
          }
          else
          {
            itemValue = ((GalraNo.Core.NGValue)dt[0][@"preference_value"]).GetString();
            return true;
          }
        }
      }
    }

    /// <summary>
    /// Acts as an upsert. It loads the existing row for the preference and user or creates a new
    /// one, sets all three columns, and calls Update to write the change.
    /// </summary>
    public static void SetPreferenceValue(int preferenceId, string value, int userId)
    {
      string sSQL = string.Empty;

      sSQL = @"SELECT * FROM preference_list WHERE preference_id = @preference_id AND user_id = @user_id ";

      using (DatabaseClient dbClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
      {
        using (SmartDataTable dt = new SmartDataTable(sSQL, dbClient, new SmartParam(@"@preference_id", preferenceId), new SmartParam(@"@user_id", userId)))
        {

          SmartRow dr;
          if (dt.Count == 0)
          {
            dr = dt.NewRow();
          }
          else
          {
            dr = dt[0];
          }

          dr[@"preference_id"] = new SmartValue(preferenceId);
          dr[@"user_id"] = new SmartValue(userId);
          dr[@"preference_value"] = new SmartValue(value);

          // The count still reflects the state before any Add, so this check picks out the new-row
          // case. Only a new row is added, because an existing row already belongs to the table.
          if (dt.Count == 0)
          {
            dt.Add(dr);
          }

          dt.Update();
        }
      }
    }

    /// <summary>
    /// Returns an empty string when the preference_id is unknown.
    /// </summary>
    public static string GetPreferenceName(int preferenceId)
    {
      string sSQL = @"SELECT preference_name FROM preferences WHERE preference_id = @preference_id ";

      using (DatabaseClient dbClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
      {
        using (SmartDataTable dt = new SmartDataTable(sSQL, dbClient, new SmartParam(@"@preference_id", preferenceId)))
        {
          if (dt.Count == 0)
          {
            return string.Empty;
          }
          else
          {
            return ((GalraNo.Core.NGValue)dt[0][@"preference_name"]).GetString();
          }

        }
      }
    }
  }
}
