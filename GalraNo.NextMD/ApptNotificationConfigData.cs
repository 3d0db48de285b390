using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>Which appointment events send which notification template (table nx_appt_notification_config), deleted rows too.</summary>
    public class ApptNotificationConfigData : ZENDAVODataLayerBase
    {
        /// <summary>The settings of this process's database.</summary>
        public ApptNotificationConfigData()
            : base(null, null, null)
        { }

        public ApptNotificationConfigData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        public ApptNotificationConfigItem[] FetchbyPracticeID(string nxPracticeId)
        {
            using (ClientDatabaseConnection cdb = Connect())
                return new NGWebArrayList<ApptNotificationConfigItem>(cdb, "SELECT * FROM nx_appt_notification_config WHERE nx_practice_id = @nx_practice_id",
                    new SmartParam("@nx_practice_id", nxPracticeId)).ToArray();
        }
    }
}
