using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Common.Data;

namespace GalraNo.Audit.Client
{
    /// <summary>Logons and logoffs. A logon event names its own product, enterprise, practice and user, which stand in place of the context's.</summary>
    public class ApplicationAccessEvents : AuditEvents
    {
        internal ApplicationAccessEvents(AuditContext context)
            : base(context, "ApplicationAccess")
        {
        }

        public void LogOnAttemptInvalidLoginId(string productId, string enterpriseId, string practiceId, int attemptNumber, string invalidLoginId, string clientStationId, params DataTrail[] dataTrail)
        {
            AuditEvent ev = NewEvent("LogOnAttemptInvalidLoginId", null, null, dataTrail, "Attempt Number", attemptNumber, "Invalid Login Id", invalidLoginId, "Client Station Id", clientStationId);
            ev.ProductId = productId;
            ev.EnterpriseId = enterpriseId;
            ev.PracticeId = practiceId;
            Write(ev);
        }

        public void LogOnAttemptInvalidPassword(string productId, string enterpriseId, string practiceId, string loginId, int attemptNumber, string userFullName)
        {
            AuditEvent ev = NewEvent("LogOnAttemptInvalidPassword", null, null, null, "Login Id", loginId, "Attempt Number", attemptNumber);
            ev.ProductId = productId;
            ev.EnterpriseId = enterpriseId;
            ev.PracticeId = practiceId;
            ev.UserName = userFullName;
            Write(ev);
        }

        public void LogOnAttemptInvalidPinId(string productId, string enterpriseId, string practiceId, int attemptNumber, string userFullName)
        {
            AuditEvent ev = NewEvent("LogOnAttemptInvalidPinId", null, null, null, "Attempt Number", attemptNumber);
            ev.ProductId = productId;
            ev.EnterpriseId = enterpriseId;
            ev.PracticeId = practiceId;
            ev.UserName = userFullName;
            Write(ev);
        }

        public void SuccessfulLogOn(int attemptNumber, params DataTrail[] dataTrail)
        {
            Write("SuccessfulLogOn", null, null, dataTrail, "Attempt Number", attemptNumber);
        }

        public void SuccessfulLogOn(string productId, string enterpriseId, string practiceId, int userId, int attemptNumber, string userFullName)
        {
            AuditEvent ev = NewEvent("SuccessfulLogOn", null, null, null, "Attempt Number", attemptNumber);
            ev.ProductId = productId;
            ev.EnterpriseId = enterpriseId;
            ev.PracticeId = practiceId;
            ev.UserId = userId;
            ev.UserName = userFullName;
            Write(ev);
        }

        public void UserLogOff()
        {
            Write("UserLogOff", null, null, null);
        }
    }
}
