/*
 * Prepares user-entered search text for SQL LIKE patterns by turning * into % and doubling single
 * quotes, with an optional pass that strips phone punctuation.
 */
using System;

namespace GalraNo.DataAccess
{
  public class Utility
  {   
    /// <summary>
    /// The trimmed text is used only for the emptiness test. Whitespace-only input returns "",
    /// while other input keeps its outer spaces: " O'Ne*" becomes " O''Ne%". Null input throws.
    /// </summary>
    public static string SafeString(string criteria)
    {
      try
      {
        string sTemp = criteria.Trim();

        if (sTemp != string.Empty)
        {
          sTemp = criteria.Replace("*", "%").Replace("'", "''");          
        }

        return sTemp; 
      }
      catch (Exception ex)
      {
        throw ex;        
      }  
    }

    /// <summary>
    /// "(555) 123-4567" becomes "5551234567". Spaces are removed anywhere in the text, including
    /// the outer spaces the first overload keeps.
    /// </summary>
    public static string SafeString(string criteria, bool IsPhoneString)
    {
        try
        {
            string sTemp = SafeString(criteria);

            if (IsPhoneString)
            {
                sTemp = sTemp.Replace("(", "").Replace(")", "").Replace("-", "").Replace(" ", "");
            }

            return sTemp;
        }
        catch (Exception)
        {
            throw;
        }
    }

  }
}
