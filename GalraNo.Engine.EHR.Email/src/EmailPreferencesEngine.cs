/*
 * Reports whether the user may compose, add or delete patient email. Compose and delete ask
 * SecurityHelper.Instance whether an operation is allowed, and return false when there is no
 * instance. Add reads a permission value through the static SecurityHelper.GetPermission and tests
 * it against a mask, so it does not depend on Instance.
 */
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;

namespace GalraNo.Engine.EHR.Email
{
    public interface IEmailPreferencesEngine
    {
        bool GetComposeEmailPermission();

        bool GetAddEmailPermission();

        bool GetDeleteEmailPermission();
    }

    public class EmailPreferencesEngine : IEmailPreferencesEngine
    {
        private string m_enterpriseId = string.Empty;
        private string m_practiceId = string.Empty;
        private string m_userId = string.Empty;

        #region Construction

        public EmailPreferencesEngine()
        {
            m_enterpriseId = CurrentEnv.enterprise_id;
            m_practiceId = CurrentEnv.practice_id;
            m_userId = CurrentEnv.user_id;
        }

        public EmailPreferencesEngine(string enterpriseId, string practiceId, string userId)
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_userId = userId;
        }

        #endregion Construction

        public bool GetComposeEmailPermission()
        {
            // The null check comes first, so a missing instance returns false instead of throwing.
            return SecurityHelper.Instance != null && SecurityHelper.Instance.OperationAllowed(SecurityHelper.IDDMN_MAILCOMPOSE);
        }

        public bool GetAddEmailPermission()
        {
            // The add right is present only when every bit of ADD_PERM is set in the patient-mail
            // permission value.
            return HasPermission(SecurityHelper.IDDMR_PATMAIL, SecurityHelper.ADD_PERM);
        }

        public bool GetDeleteEmailPermission()
        {
            return SecurityHelper.Instance != null && SecurityHelper.Instance.OperationAllowed(SecurityHelper.IDDMN_MAILDELETE);
        }

        /// <summary>
        /// Every bit in permMask must be set. For example, permValue 5 (binary 101) passes for
        /// mask 4 and fails for mask 2.
        /// </summary>
        private bool HasPermission(int permPos, int permMask)
        {
            int permValue = SecurityHelper.GetPermission(permPos, 'S');
            // A mask of 0 always passes, because any value ANDed with 0 equals 0.
            return ((permValue & permMask) == permMask);
        }
    }
}
