/*
 * Copies patient, practice, provider and identifier values from an iREM XML document onto a queue
 * entry, looking up the enterprise of the active practice in the database.
 */
using System;
using System.Linq;
using GalraNo.Core.Xml;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Configuration.ConfigSections;
using StructureMap;

namespace GalraNo.Hie.Gateway {

    internal static class ImportAgentProxyBaseHelper
    {
        public static void Populate(this Interfaces.DataModel.IQueueEntry queueEntry, Interfaces.Common.EZiREM iRem)
        {
            // Only a practice marked active='Y' is read; the enterprise lookup below depends on
            // this value.
            queueEntry.PracticeID   = iRem.GetNodeValue("/iREM/header/practices/practice[@active ='Y']/id");
            queueEntry.EnterpriseID = GetEnterpriseId(queueEntry.PracticeID);
            queueEntry.LastName     = iRem.GetNodeValue("/iREM/demographics/patientInfo/name/lastName");
            queueEntry.FirstName    = iRem.GetNodeValue("/iREM/demographics/patientInfo/name/firstName");
            queueEntry.DateOfBirth  = iRem.GetNodeValue("/iREM/demographics/patientInfo/dob");
            queueEntry.ExternalPersonID = iRem.GetNodeValue("/iREM/demographics/patientInfo/ids/externalID/id");
            string  providerId = iRem.GetNodeValue("/iREM/workflow/providers/provider/id");
            Guid    result;
            // Provider and person IDs are only assigned when they parse as a Guid, so values that
            // do not parse leave the entry's existing IDs unchanged.
            if (Guid.TryParse(providerId, out result))
            {
                queueEntry.ProviderID = result;
            }
            string ngPersonId = iRem.GetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID");
            if (Guid.TryParse(ngPersonId, out result))
            {
                queueEntry.PersonID = result;
            }
            // The leading // matches demographics at any depth, unlike the absolute paths above.
            string ssnId = iRem.GetNodeValue("//demographics/patientInfo/ids/ssn");
            if (!string.IsNullOrEmpty(ssnId))
            {
                queueEntry.SSN_ID = ssnId;
            }
        }

        private static string GetEnterpriseId(string practiceId)
        {
            // An empty practice ID returns String.Empty without touching the database.
            if (practiceId.IsNullOrEmpty()) { return String.Empty; }
            var dbConfig = ObjectFactory.GetInstance<DbConfigSection>();
            using (var context = new System.Data.Linq.DataContext(dbConfig.ConnectionString))
            {
                // Deleted practices are excluded; SingleOrDefault throws if more than one active
                // row matches.
                var practice = context.GetTable<Db.Practice>().SingleOrDefault(p => p.PracticeId == practiceId && p.DeleteIndicator != DhcDatabaseValues.DELETE);
                if (practice != null) { return practice.EnterpriseId; }
                // No active match is an error rather than an empty result, so Populate fails for
                // an unknown practice.
                throw new Exception("Can not find an active practice with practice ID '{0}'.".FormatStr(practiceId));
            }
        }
    }
}
