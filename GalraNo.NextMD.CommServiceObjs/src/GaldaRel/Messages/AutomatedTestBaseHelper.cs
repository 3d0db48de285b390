/*
 * Builds fixed sample user and practice objects for tests, with the same PracticeId and
 * EnterpriseId on both and fresh UTC timestamps on each call.
 */
using System;

using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.Messages
{
    public static class AutomatedTestBaseHelper
    {
        public static EmrUser CurrentUser()
        {
            EmrUser user = new EmrUser();
            user.Name = "Unit Test User";

            user.PracticeId = "0001";
            user.EnterpriseId = "00001";

            // These assignments need EmrUser's constructor to supply a Person; if it is null, they
            // throw NullReferenceException.
            user.Person.LastName = "Test User";
            user.Person.FirstName = "Unit";
            user.Person.MiddleInitial = "Q";
            user.Person.Salutation = "Mr.";
            user.Person.Phone = "2155551212";
            user.LoginId = "unit_test";
            user.CreatedBy = "1";
            user.ModifiedBy = "1";
            user.CreateTimeStamp = DateTime.UtcNow;
            user.ModifyTimeStamp = DateTime.UtcNow;

            return user;
        }

        public static GaldaRelPractice CurrentPractice()
        {
            GaldaRelPractice practice = new GaldaRelPractice();
            practice.Id = Guid.Empty.ToString();

            practice.PracticeId = "0001";
            practice.EnterpriseId = "00001";

            practice.HomeLinkUrl = "www.unittestpractice.example";
            practice.Name = "Unit Test Practice";

            practice.NxEnterpriseId = Guid.Empty.ToString();
            practice.NxSystemId = Guid.Empty.ToString();

            // Each call builds a new user whose Id this helper never sets, so CreatedBy and
            // ModifiedBy get whatever Id a new EmrUser has.
            practice.CreatedBy = CurrentUser().Id;
            practice.ModifiedBy = CurrentUser().Id;
            practice.CreateTimeStamp = DateTime.UtcNow;
            practice.ModifyTimeStamp = DateTime.UtcNow;

            return practice;
        }
    }
}
