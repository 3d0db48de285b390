using System;
using System.Globalization;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Interfaces.Common
{
    /// <summary>
    /// Advanced audit of the interface products (the HIE gateway among them): each entry is one row of the
    /// audit log (audit_event, category "AdvancedAudit", the operation as its event name) in the database of
    /// the connection string, under the product, enterprise, practice and user of the manager. LoadContext
    /// says whether that database's audit log can be reached.
    /// </summary>
    public class AdvancedAuditManager : IDisposable
    {
        private const string Category = "AdvancedAudit";

        private readonly InstanceMgr m_Instance;
        private readonly string m_EnterpriseId;
        private readonly string m_PracticeId;
        private readonly string m_ConnectionString;
        private readonly int m_UserId;
        private readonly string m_UserName;
        private string m_ProductId;

        public AdvancedAuditManager(string instanceId, string enterpriseId, string practiceId, string connectionString, int userId, string userName)
        {
            m_Instance = new InstanceMgr(instanceId);
            m_ProductId = instanceId;
            m_EnterpriseId = enterpriseId;
            m_PracticeId = practiceId;
            m_ConnectionString = connectionString;
            m_UserId = userId;
            m_UserName = userName;
        }

        /// <summary>The product that the entries are recorded under.</summary>
        public void AddContext(string productId)
        {
            m_ProductId = productId;
        }

        /// <summary>As AddContext: the product that the entries are recorded under.</summary>
        public void SetContext(string productId)
        {
            m_ProductId = productId;
        }

        /// <summary>Loads the audit settings: true where the database's audit log can be read.</summary>
        public bool LoadContext()
        {
            try
            {
                using (DatabaseClient db = Open())
                    db.ExecuteScalar("SELECT COUNT(*) FROM audit_event WHERE 1 = 0");
                return true;
            }
            catch (SmartDBException)
            {
                return false;
            }
        }

        /// <summary>Writes one entry: the operation on the person, from the external system, with its message.</summary>
        public void AdvancedAudit(string externalSystemId, Guid personId, HieGatewayOperation operation, string message, Guid cqmProviderId, string personName, string location)
        {
            string details = string.Format(CultureInfo.InvariantCulture, "External System: {0}\nMessage: {1}\nCQM Provider: {2}", externalSystemId, message, cqmProviderId);
            if (!string.IsNullOrEmpty(location))
                details += "\nLocation: " + location;
            using (DatabaseClient db = Open())
            {
                db.ExecuteNonQuery(
                    "INSERT INTO audit_event (event_id, event_time, product_id, enterprise_id, practice_id, user_id, user_name, category, event_name, person_id, person_name, details) " +
                    "VALUES (@event_id, @event_time, @product_id, @enterprise_id, @practice_id, @user_id, @user_name, @category, @event_name, @person_id, @person_name, @details)",
                    new SmartParam("@event_id", Guid.NewGuid()),
                    new SmartParam("@event_time", DateTime.Now),
                    new SmartParam("@product_id", m_ProductId),
                    new SmartParam("@enterprise_id", m_EnterpriseId),
                    new SmartParam("@practice_id", m_PracticeId),
                    new SmartParam("@user_id", m_UserId),
                    new SmartParam("@user_name", m_UserName),
                    new SmartParam("@category", Category),
                    new SmartParam("@event_name", operation.ToString()),
                    new SmartParam("@person_id", personId == Guid.Empty ? (object)null : personId, DBCommand.DbDataTypes.Guid),
                    new SmartParam("@person_name", personName),
                    new SmartParam("@details", details));
            }
        }

        /// <summary>The manager holds no connection between calls.</summary>
        public void Dispose()
        {
        }

        private DatabaseClient Open()
        {
            return new DatabaseClient(m_Instance, DatabaseDriver.Odbc, m_ConnectionString);
        }
    }
}
