/*
 * Answers provider questions for the ERx dialogs by reading the current environment's provider and
 * passing database work to ProviderDataAccess. GetProvider is the usual entry point, and its
 * ProviderData result feeds the other methods. Those methods return null, false or null outs when
 * handed a null provider. Each data-access call runs inside its own using block. The enrollment
 * and active checks use only the dates already on ProviderData and run no query.
 */
using System;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Dialogs.ERx.Data;
using GalraNo.EMR.Dialogs.ERx.BLL;
using GalraNo.EMR.Data.Medication.ERx;
using GalraNo.EMR.Security;

namespace GalraNo.EMR.Dialogs.ERx.BLL
{
    /// <summary>
    /// Business logic for providers.
    /// </summary>
    public class ProviderManager
    {
        #region Constructors

        /// <summary>
        /// Initializes an instance of the ProviderManager class.
        /// </summary>
        public ProviderManager()
        {
        }

        #endregion

        #region Public methods

        /// <summary>
        /// Gets the current provider
        /// </summary>
        /// <returns>
        /// Instance of the ProviderData class.
        /// </returns>
        public ProviderData GetProvider()
        {
           
            // The data-access object is created before the id check, so it is disposed whether or
            // not a query runs. A return inside the using block still disposes it.
            using (ProviderDataAccess dataAccess = new ProviderDataAccess())
            {
                // With no provider id in the current environment there is nothing to look up, so
                // control falls through to return null.
                if (!string.IsNullOrEmpty(CurrentEnv.provider_id))
                {
                    return dataAccess.GetProviderInfo(CurrentEnv.enterprise_id, CurrentEnv.practice_id, CurrentEnv.provider_id);
                }
            }

            return null;
        }
        public CategoryGroup GetCategoryGroup(ProviderData provider)
        {
            using (ProviderDataAccess dataAccess = new ProviderDataAccess())
            {
                if (provider != null)
                {
                    // Uses the two-argument overload, which picks the workgroup-table query. The
                    // provider's Guid id is passed in its string form.
                    return dataAccess.GetGroupsAndCategories(provider.Id.ToString(), provider.PracticeId);
                }
            }

            return null;
        }

        public Relationship GetRelationship(ProviderData provider, string userId)
        {
            using (ProviderDataAccess dataAccess = new ProviderDataAccess())
            {
                if (provider != null)
                {
                    // userId narrows the match to one user. The result is the first matching row
                    // with a non-null relationship description, or null when there is none.
                    return dataAccess.GetUserProviderRelationship(provider.Id.ToString(), provider.EnterpriseId, provider.PracticeId, userId);
                }
            }

            return null;
        }

        public bool HasSelfRelationship(ProviderData provider)
        {
            using (ProviderDataAccess dataaccess = new ProviderDataAccess())
            {
                if(provider != null)
                {
                    bool selfdata = dataaccess.HasSelfRelationship(provider.EnterpriseId, provider.PracticeId, provider.Id.ToString());

                    if(selfdata)
                    {
                        return true;
                    }

                    return false;
                }
            }

            return false;
        }

        /// <summary>
        /// Counts as enrolled only when both Surescripts dates are later than DateTime.MinValue. A
        /// provider with an enroll date but a MinValue unenroll date is not enrolled, and is
        /// therefore never active.
        /// </summary>
        public bool IsProviderEnrolled(ProviderData provider)
        {
            if (provider != null)
                return (provider.SurescriptsEnrollDate > DateTime.MinValue
                    && provider.SurescriptsUnenrollDate > DateTime.MinValue);
            else
                return false;
        }

        public bool IsProviderActive(ProviderData provider)
        {
            // The enrollment test runs first, so the date window is compared only when both dates
            // are set. Both ends are inclusive: with the enroll date yesterday and the unenroll
            // date today, DateTime.Today passes both tests and the result is true.
            if (IsProviderEnrolled(provider))
                return (DateTime.Today >= provider.SurescriptsEnrollDate
                    && DateTime.Today <= provider.SurescriptsUnenrollDate);
            else
                return false;
        }

        public void GetProviderServiceLevels(ProviderData provider, out string retailServiceLevel, out string mailOrderServiceLevel)
        {
            // Out parameters must be assigned on every path. Both start as null and stay null for
            // a null provider.
            retailServiceLevel = null;
            mailOrderServiceLevel = null;
            
            using (ProviderDataAccess data = new ProviderDataAccess())
            {
                if (provider != null)
                {
                    // The same out variables are passed through, so whatever the data layer
                    // assigns reaches the caller. That method dereferences provider, which the
                    // null check above guards.
                    data.GetProviderServiceLevels(provider, out retailServiceLevel, out mailOrderServiceLevel);
                }
            }
        }

        /// <summary>
        /// Check to see if the provider's permission allows 
        /// him to send prescriptions electronically.
        /// </summary>
        /// <returns>
        /// True if the provider has permissions. Else it returns false.
        /// </returns>
        public bool IsProviderErxEnabled()
        {
            // Reads the 'S' permission for the ERx prescribing security item, returned as a bit
            // mask.
            int intErxperms = SecurityHelper.GetPermission(SecurityHelper.IDDMR_ERXPRESCRIPT, 'S');

            // Only the YES_PERM bit counts. If masking leaves zero the method returns false, and
            // any other set bits are ignored.
            if ((intErxperms & SecurityHelper.YES_PERM) <= 0)
            {
                return false;
            }
            return true;
        }

        #endregion
    }
}
