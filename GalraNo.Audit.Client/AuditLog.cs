using GalraNo.Data;

namespace GalraNo.Audit.Client
{
    /// <summary>
    /// The audit log of the process. Its members write to the default context ("AuditLogContextDefault");
    /// AddContext adds named contexts, reached through Context[name], each with its own database
    /// (LoadAuditSettings) and acting user (SetContext). A context whose settings were never loaded
    /// writes to the database of the process instance.
    /// </summary>
    public static class AuditLog
    {
        /// <summary>The name of the default context, which AuditLog's own members use.</summary>
        public const string DefaultContextName = "AuditLogContextDefault";

        private static readonly AuditContextCollection s_Contexts = new AuditContextCollection();
        private static readonly AuditContext s_Default = s_Contexts.Add(DefaultContextName);

        /// <summary>The contexts by name, the default one included.</summary>
        public static AuditContextCollection Context
        {
            get { return s_Contexts; }
        }

        /// <summary>Adds a named context; adding a name twice raises ArgumentException.</summary>
        public static void AddContext(string contextName)
        {
            s_Contexts.Add(contextName);
        }

        /// <summary>The context writes through a driver and connection string (e.g. a DatabaseClient's ConnectionString).</summary>
        public static void LoadAuditSettings(string contextName, DatabaseDriver driver, string connectionString)
        {
            s_Contexts[contextName].LoadSettings(instance => new DatabaseClient(instance, driver, connectionString));
        }

        /// <summary>The context writes through an ODBC connection string.</summary>
        public static void LoadAuditSettings(string contextName, string connectionString, bool suppressAuditStatusMessages)
        {
            SuppressAuditStatusMessages = suppressAuditStatusMessages;
            LoadAuditSettings(contextName, DatabaseDriver.Odbc, connectionString);
        }

        /// <summary>The context writes through an ODBC DSN with that user and password.</summary>
        public static void LoadAuditSettings(string contextName, string dsn, string user, string password, bool suppressAuditStatusMessages)
        {
            SuppressAuditStatusMessages = suppressAuditStatusMessages;
            s_Contexts[contextName].LoadSettings(instance => new DatabaseClient(instance, dsn, user, password));
        }

        /// <summary>The product, enterprise, practice and user that the default context's events are recorded under.</summary>
        public static void SetContext(string productId, string enterpriseId, string practiceId, int userId, string userName)
        {
            s_Default.SetContext(productId, enterpriseId, practiceId, userId, userName);
        }

        /// <summary>As above, for the named context.</summary>
        public static void SetContext(string contextName, string productId, string enterpriseId, string practiceId, int userId, string userName)
        {
            s_Contexts[contextName].SetContext(productId, enterpriseId, practiceId, userId, userName);
        }

        /// <summary>The default context's state after its last LoadAuditSettings.</summary>
        public static AuditStatus Status
        {
            get { return s_Default.Status; }
        }

        /// <summary>Says what Status means, for showing to the user.</summary>
        public static string StatusMessage
        {
            get { return s_Default.StatusMessage; }
        }

        /// <summary>Whether the caller should keep StatusMessage from the user (as LoadAuditSettings was told).</summary>
        public static bool SuppressAuditStatusMessages { get; private set; }

        public static AccountEvents Account
        {
            get { return s_Default.Account; }
        }

        public static ApplicationAccessEvents ApplicationAccess
        {
            get { return s_Default.ApplicationAccess; }
        }

        public static ChartEvents Chart
        {
            get { return s_Default.Chart; }
        }

        public static ChartSummaryEvents ChartSummary
        {
            get { return s_Default.ChartSummary; }
        }

        public static EncounterEvents Encounter
        {
            get { return s_Default.Encounter; }
        }

        public static IcsEvents Ics
        {
            get { return s_Default.Ics; }
        }

        public static InterfaceHoldingTankEvents InterfaceHoldingTank
        {
            get { return s_Default.InterfaceHoldingTank; }
        }

        public static OrderEvents Order
        {
            get { return s_Default.Order; }
        }

        public static PaqEvents Paq
        {
            get { return s_Default.Paq; }
        }

        public static PatientEducationEvents PatientEducation
        {
            get { return s_Default.PatientEducation; }
        }

        public static PersonEvents Person
        {
            get { return s_Default.Person; }
        }

        public static SecurityEvents Security
        {
            get { return s_Default.Security; }
        }

        public static SystemAuditEvents SystemAudit
        {
            get { return s_Default.SystemAudit; }
        }

        public static TemplateEvents Template
        {
            get { return s_Default.Template; }
        }
    }
}
