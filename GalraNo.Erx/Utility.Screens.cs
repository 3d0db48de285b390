using System;
using System.Data;
using System.Globalization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Erx.Data;
using GalraNo.Erx.NGSureScriptsWS;

namespace GalraNo.Erx
{
    /// <summary>
    /// A prescriber's or pharmacy's SureScripts service levels, one bit each (the directory's service level
    /// is their sum). The refill details screen gives the first eight (1, 2, 4, 8, 16, 32, 64, 2048); no source
    /// gives the others: new bits, uniqueness only.
    /// </summary>
    [Flags]
    public enum enumServiceLevel
    {
        NewRx = 1,
        RefillRequest = 2,
        RxChange = 4,
        RxFill = 8,
        CancelRx = 16,
        MedicationHistory = 32,
        Eligibility = 64,
        EPCS = 2048,
        /// <summary>The prescriber's EPCS service level (the same bit).</summary>
        PRESCREPCS = EPCS,
        Surescripts_NewRxMedication_Receive = 1 << 12,
        Surescripts_ApprovedRefillResponse_Receive = 1 << 13,
        Surescripts_DeniedRefillResponse_Receive = 1 << 14,
        Surescripts_CanceltoPharmacy_Receive = 1 << 15,
        Surescripts_NotificationonMedHistory_Receive = 1 << 16,
        Surescripts_InformationonMedHistory_Receive = 1 << 17,
        Surescripts_ResolvedMedHistory_Receive = 1 << 18,
        Surescripts_Historical_NonPresciption_Receive = 1 << 19
    }

    public static partial class Utility
    {
        /// <summary>The schema medication history requests are written in (10.6).</summary>
        public const enumMessageSchema CURRENT_SCHEMA_MED_HISTORY = enumMessageSchema.Version10_6;

        /// <summary>Whether the service level holds the service's bit.</summary>
        public static bool VerifyServiceLevel(enumServiceLevel service, int serviceLevel)
        {
            return (serviceLevel & (int)service) == (int)service;
        }

        /// <summary>A connection to the instance's database (the process's when none is given).</summary>
        public static DatabaseClient OpenDBConnection(InstanceMgr instance = null)
        {
            return new DatabaseClient(instance ?? InstanceMgr.ProcessInstance);
        }

        /// <summary>The SureScripts web service client set up from surescripts_config; null when no address is set.</summary>
        public static SureScriptsWebServicev4 ConfigureWebService(DatabaseClient dbClient = null)
        {
            SureScriptsSettings settings = new SureScriptsSettings(dbClient);
            if (string.IsNullOrEmpty(settings.WebServiceUrl))
                return null;
            SureScriptsWebServicev4 service = new SureScriptsWebServicev4();
            service.Url = settings.WebServiceUrl;
            if (!string.IsNullOrEmpty(settings.ProxyAddress))
                service.Proxy = new System.Net.WebProxy(settings.ProxyAddress);
            if (settings.TimeoutSeconds > 0)
                service.Timeout = settings.TimeoutSeconds * 1000;
            return service;
        }

        /// <summary>A 10-digit number as (999) 999-9999 (with " x" and the rest when longer); other text as it is.</summary>
        public static string FormatPhone(string number)
        {
            if (string.IsNullOrEmpty(number) || number.Length < 10)
                return number;
            foreach (char c in number)
            {
                if (!char.IsDigit(c))
                    return number;
            }
            string text = string.Format("({0}) {1}-{2}", number.Substring(0, 3), number.Substring(3, 3), number.Substring(6, 4));
            return number.Length > 10 ? text + " x" + number.Substring(10) : text;
        }

        /// <summary>The reason as a label: its name in words ("DENY_" left off), "Other..." for the free-text reasons.</summary>
        public static string GetRefillDenialDescription(enumSureScriptsDenyReason reason)
        {
            switch (reason)
            {
                case enumSureScriptsDenyReason.Other:
                case enumSureScriptsDenyReason.OTHER:
                case enumSureScriptsDenyReason.DENY_OTHER:
                case enumSureScriptsDenyReason.Z:
                    return "Other...";
            }
            string name = reason.ToString();
            if (name.StartsWith("DENY_", StringComparison.Ordinal))
                name = name.Substring(5);
            name = name.Replace('_', ' ').ToLowerInvariant();
            return name.Length == 0 ? name : char.ToUpperInvariant(name[0]) + name.Substring(1);
        }

        public static string GetGenderDescription(enumGender gender)
        {
            switch (gender)
            {
                case enumGender._M: return "Male";
                case enumGender._F: return "Female";
                default: return "Unknown";
            }
        }

        /// <summary>A yyyyMMdd date; the default date when the text is not one.</summary>
        public static DateTime ConvertToDate(string yyyyMMdd)
        {
            DateTime date;
            if (DateTime.TryParseExact(yyyyMMdd, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
                return date;
            return DefaultDate();
        }

        /// <summary>
        /// A DEA number: two letters and seven digits whose last digit is the check digit (the sum of the 1st,
        /// 3rd and 5th digits plus twice the sum of the 2nd, 4th and 6th, last digit). Characters after the
        /// ninth (an institutional suffix) are not checked here.
        /// </summary>
        public static bool IsValidDEANumber(string deaNumber)
        {
            if (string.IsNullOrEmpty(deaNumber) || deaNumber.Length < 9)
                return false;
            if (!char.IsLetter(deaNumber[0]) || !(char.IsLetter(deaNumber[1]) || deaNumber[1] == '9'))
                return false;
            int[] d = new int[7];
            for (int i = 0; i < 7; i++)
            {
                if (!char.IsDigit(deaNumber[i + 2]))
                    return false;
                d[i] = deaNumber[i + 2] - '0';
            }
            int sum = d[0] + d[2] + d[4] + 2 * (d[1] + d[3] + d[5]);
            return sum % 10 == d[6];
        }

        /// <summary>The prescriber's SureScripts service level (erx_provider_mstr); 0 when the prescriber is not there.</summary>
        public static int GetProviderSurescriptsServiceLevel(string providerId, string enterpriseId, string practiceId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT service_level FROM erx_provider_mstr WHERE provider_id = @provider_id "
                + "AND enterprise_id = @enterprise_id AND practice_id = @practice_id", client,
                new SmartParam("@provider_id", providerId), new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId)))
            {
                return table.Count > 0 ? table[0]["service_level"].GetInt32Safe() : 0;
            }
        }

        /// <summary>Adds the message to the history (erx_message_history) on a connection of its own.</summary>
        public static bool AddToHistoryTable(GalraNo.Erx.Enrollment.enumEnrollmentType type, string message, string messageID, string userID,
            string pharmacyID, string providerID, string personID, string medicationID, string enterpriseID, string practiceID,
            int prescriberID, bool freeStandingErrorInd)
        {
            using (GalraNo.NextMD.Data.ClientDatabaseConnection db = new GalraNo.NextMD.Data.ClientDatabaseConnection())
            {
                return AddToHistoryTable(type, message, messageID, userID, pharmacyID, providerID, personID, medicationID, enterpriseID, practiceID,
                    prescriberID, freeStandingErrorInd, db);
            }
        }

        /// <summary>Queues a message to the mail-order integrator for the server side (lanteto_msg_export).</summary>
        public static bool WriteLanteToMessageToDB(string message, string userId, string practiceId, enumNextMDMessageType type)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return client.ExecuteNonQuery("INSERT INTO lanteto_msg_export (message_id, message_type, message, practice_id, status, created_by, create_timestamp) "
                    + "VALUES (@message_id, @message_type, @message, @practice_id, 'P', @created_by, CURRENT_TIMESTAMP)",
                    new SmartParam("@message_id", Guid.NewGuid()), new SmartParam("@message_type", type.ToString()), new SmartParam("@message", message),
                    new SmartParam("@practice_id", practiceId), new SmartParam("@created_by", userId)) > 0;
            }
        }
    }
}

namespace GalraNo.Erx
{
    public static partial class Utility
    {
        /// <summary>The user takes the task (user_todo_list): it becomes theirs and read.</summary>
        public static void AcceptWorkflowTask(string taskId, string userId)
        {
            Guid id;
            if (!Guid.TryParse(taskId, out id))
                return;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("UPDATE user_todo_list SET task_owner = @user_id, read_flag = 'Y', modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP "
                    + "WHERE task_id = @task_id", new SmartParam("@user_id", int.Parse(userId, CultureInfo.InvariantCulture)), new SmartParam("@task_id", id));
            }
        }

        /// <summary>The task is done (user_todo_list).</summary>
        public static void CompleteWorkflowTask(string taskId, string userId)
        {
            Guid id;
            if (!Guid.TryParse(taskId, out id))
                return;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("UPDATE user_todo_list SET task_completed = 'Y', modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP "
                    + "WHERE task_id = @task_id", new SmartParam("@user_id", int.Parse(userId, CultureInfo.InvariantCulture)), new SmartParam("@task_id", id));
            }
        }
    }
}
