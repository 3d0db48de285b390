/*
 * Declares lookups of display values: a user name, a practice name, a practice's external id, and
 * a person number.
 */
using System;

namespace GalraNo.Hie.Gateway.Saml.Dao
{
    public interface ISamlDao
    {
        string GetUserName(int userId);
        string GetPracticeName(string practiceId);
        string GetPracticeExternalId(string practiceId, int externalSystemId);
        string GetPersonNbr(Guid personId);
    }
}
