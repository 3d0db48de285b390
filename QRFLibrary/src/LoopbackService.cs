/*
 * Serves patient requests from memory without a web server; MPIProxy.Connect selects it when the
 * URL equals "INTERNAL_TEST_MODE" ignoring case. The constructor seeds two patients. CreatePatient
 * and GetPatientIdentifier build a new Patient from the filter and stamp it with the next counter
 * value. FindPatient scans the seeded collection against the filter.
 */
using System;

namespace QRFLibrary
{
    public class LoopbackService : IMPIProxyInternal
    {
        /// <summary>
        /// Filled only by the constructor; created patients are not added, so FindPatient never
        /// returns them.
        /// </summary>
        PatientCollection pc;
        /// <summary>
        /// Last external ID issued, shared by CreatePatient and GetPatientIdentifier; per instance,
        /// so a new Connect starts it over.
        /// </summary>
        int currentExternalId;
        public LoopbackService()
        {
            pc = new PatientCollection();
            Patient newEntry;

            newEntry = new Patient();
            newEntry.FirstName = "Cindy";
            newEntry.LastName = "Brady";
            newEntry.Sex = "F";
            newEntry.SSN = "123-56-7435";
            newEntry.Birthday = new DateTime(1994, 4, 1);
            newEntry.ExternalId = "11111111";
            pc.Add(newEntry);

            newEntry = new Patient();
            newEntry.FirstName = "Tom";
            newEntry.LastName = "Brady";
            newEntry.Sex = "M";
            newEntry.SSN = "121-45-7435";
            newEntry.Birthday = new DateTime(1974, 4, 1);
            newEntry.ExternalId = "11111112";
            pc.Add(newEntry);

            // Matches the highest seeded ExternalId, so the first issued ID is 11111113.
            currentExternalId = 11111112;


        }
        #region IMPIProxyInternal Members

        public void Connect(string webServer)
        {

        }

        /// <summary>
        /// Ignores appIdentifier and userID and copies five filter fields; ExternalId is the
        /// incremented counter as a decimal string.
        /// </summary>
        public Patient CreatePatient(string appIdentifier, PatientFilter filter, int userID)
        {
            Patient newPatient = new Patient();

            newPatient.FirstName = filter.FirstName;
            newPatient.LastName = filter.LastName;
            newPatient.Sex = filter.Sex;
            newPatient.SSN = filter.SSN;
            newPatient.Birthday = filter.Birthday;
            currentExternalId++;
            newPatient.ExternalId = currentExternalId.ToString();

            return newPatient;
        }

        /// <summary>
        /// Behaves exactly like CreatePatient: a Create followed by this call yields 11111113 then
        /// 11111114, even for the same filter.
        /// </summary>
        public Patient GetPatientIdentifier(string appIdentifier, PatientFilter filter, int userID)
        {

            Patient newPatient = new Patient();

            newPatient.FirstName = filter.FirstName;
            newPatient.LastName = filter.LastName;
            newPatient.Sex = filter.Sex;
            newPatient.SSN = filter.SSN;
            newPatient.Birthday = filter.Birthday;
            currentExternalId++;
            newPatient.ExternalId = currentExternalId.ToString();

            return newPatient;
        }

        /// <summary>
        /// A patient is returned only if every non-empty criterion matches; an all-empty filter
        /// returns an empty collection. Example: LastName "brady" and Sex "f" match only the first
        /// seeded entry.
        /// </summary>
        public PatientCollection FindPatient(string appIdentifier, PatientFilter filter, int userID)
        {
            PatientCollection returnList = new PatientCollection();
            bool criteriaEncountered;
            foreach (Patient p in pc)
            {
                // Reset per patient; it ends true only if at least one criterion was supplied and
                // all supplied ones passed.
                criteriaEncountered = false;
                if (!string.IsNullOrEmpty(filter.ExternalPatientId))
                {
                    // Case-insensitive comparison; a mismatch skips this patient.
                    if (p.ExternalId.ToUpper() != filter.ExternalPatientId.ToUpper()) continue;
                    criteriaEncountered = true;
                }

                if (!string.IsNullOrEmpty(filter.FirstName))
                {
                    if(p.FirstName.ToUpper() != filter.FirstName.ToUpper()) continue;
                    criteriaEncountered=true;
                }

                if (!string.IsNullOrEmpty(filter.LastName))
                {
                    if (p.LastName.ToUpper() != filter.LastName.ToUpper()) continue;
                    criteriaEncountered = true;
                }

                if (!string.IsNullOrEmpty(filter.Sex))
                {
                    if (p.Sex.ToUpper() != filter.Sex.ToUpper()) continue;
                    criteriaEncountered=true;
                }

                if (!string.IsNullOrEmpty(filter.SSN))
                {
                    // Compared exactly, so "123567435" does not match a stored value with dashes.
                    if (p.SSN != filter.SSN) continue;
                    criteriaEncountered = true;
                }

                // An unset Birthday means no date criterion; set dates compare by calendar day
                // only, ignoring time.
                if (filter.Birthday != default(DateTime))
                {
                    if (p.Birthday.ToString("yyyyMMdd").ToUpper() != filter.Birthday.ToString("yyyyMMdd").ToUpper()) continue;
                    criteriaEncountered = true;
                }

                if (criteriaEncountered) returnList.Add(p);
            }
            return returnList;
        }

        #endregion

    }

}
