/*
 * Holds an authenticated user's login name, numeric ID, practice ID and enterprise ID, set once by
 * a constructor either from separate values or from a ZENREROUserAccessToken.
 */
using System;

using GalraNo.Shared.UserSecurity;

namespace GalraNo.Shared.Authentication
{
  public class AuthenticationUser
  {
    public string UserName { get; private set; }
    public int UserID { get; private set; }
    public string PracticeID { get; private set; }
    public string EnterpriseID { get; private set; }

    public AuthenticationUser(string sName, int iID, string sPracticeID, string sEnterpriseID)
    {
      UserName = sName;
      UserID = iID;
      PracticeID = sPracticeID;
      EnterpriseID = sEnterpriseID;
    }

    public AuthenticationUser(ZENREROUserAccessToken token)
    {
      UserName = token.LoginID;
      // The token's UserID is a string: a null value gives 0, and text that is not an integer
      // throws FormatException.
      UserID = Convert.ToInt32(token.UserID);
      PracticeID = token.PracticeID;
      EnterpriseID = token.EnterpriseID;
    }
  }
}
