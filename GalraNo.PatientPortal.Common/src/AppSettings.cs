using System;
using System.Collections.Specialized;
using System.Configuration;

namespace GalraNo.PatientPortal.Common
{
    /// <summary>
    /// Defines the client application settings
    /// </summary>
    public sealed class AppSettings
    {
        private ServicesSettings m_Services;
        private SmtpSettings m_Smtp;
        private LogSettings m_Log;

        /// <summary>
        /// Create an instance of <see cref="AppSettings"/> from values in app.config
        /// </summary>
        public static AppSettings FromAppConfig()
        {
            // Settings are read once from the application's appSettings section. Later edits to
            // the config are not seen by this instance.
            AppSettings appCfg = new AppSettings(ConfigurationManager.AppSettings);
            return appCfg;
        }

        /// <summary>
        /// Create an instance of <see cref="AppSettings"/> from a name value collection
        /// </summary>
        /// <param name="cfg"><see cref="NameValueCollection"/> used to initialize this instance</param>
        public AppSettings(NameValueCollection cfg)
        {
            // All three sections are created before parsing, so callers never find a null section
            // even when every key is missing.
            Services = new ServicesSettings();
            SMTP = new SmtpSettings();
            Log = new LogSettings();

            // Each key overrides a value only when it is present. A missing key leaves the
            // default, which is null here.
            if (cfg["Services/BaseAddress/TCP"] != null) 
                Services.BaseAddress.TCP = cfg["Services/BaseAddress/TCP"];
            if (cfg["Services/BaseAddress/Silverlight"] != null) 
                Services.BaseAddress.Silverlight = cfg["Services/BaseAddress/Silverlight"];
            if (cfg["SMTP/Password"] != null) 
                SMTP.Password = cfg["SMTP/Password"];
            if (cfg["SMTP/Port"] != null) 
                SMTP.Port = Int32.Parse(cfg["SMTP/Port"]);
            if (cfg["SMTP/SendTimeout"] != null) 
                SMTP.SendTimeout = TimeSpan.Parse(cfg["SMTP/SendTimeout"]);
            if (cfg["SMTP/Server"] != null) 
                SMTP.Server = cfg["SMTP/Server"];
            if (cfg["SMTP/UserName"] != null) 
                SMTP.UserName = cfg["SMTP/UserName"];
            // The flat "LogPath" key is read into Log.Path, unlike the slash-separated keys above.
            if (cfg["LogPath"] != null) 
                Log.Path = cfg["LogPath"];
        }

        /// <summary>
        /// Gets or sets the services settings.
        /// </summary>
        /// <value>
        /// The services.
        /// </value>
        public ServicesSettings Services
        {
            get { return m_Services; }
            set { m_Services = value; }
        }

        /// <summary>
        /// Gets or sets the SMTP settings.
        /// </summary>
        /// <value>
        /// The SMTP.
        /// </value>
        public SmtpSettings SMTP
        {
            get { return m_Smtp; }
            set { m_Smtp = value; }
        }

        /// <summary>
        /// Gets or sets the logging settings.
        /// </summary>
        /// <value>
        /// The log.
        /// </value>
        public LogSettings Log
        {
            get { return m_Log; }
            set { m_Log = value; }
        }
    }

    /// <summary>
    /// Defines the client app's settings for contacting WCF services
    /// </summary>
    public sealed class ServicesSettings
    {
        private ServicesBaseAddressesSettings m_BaseAddress;

        /// <summary>
        /// Create an instance of <see cref="ServicesSettings"/>
        /// </summary>
        public ServicesSettings()
        {
            // BaseAddress is created eagerly so AppSettings can assign TCP and Silverlight without
            // a null check.
            BaseAddress = new ServicesBaseAddressesSettings();
        }

        /// <summary>
        /// Gets or sets the base address.
        /// </summary>
        /// <value>
        /// The base address.
        /// </value>
        public ServicesBaseAddressesSettings BaseAddress
        {
            get { return m_BaseAddress; }
            set { m_BaseAddress = value; }
        }
    }

    /// <summary>
    /// Captures the WCF services' base addresses for each protocol supported
    /// </summary>
    public sealed class ServicesBaseAddressesSettings
    {
        private string m_Tcp;
        private string m_Silverlight;

        /// <summary>
        /// Gets or sets the TCP.
        /// </summary>
        /// <value>
        /// The TCP.
        /// </value>
        public string TCP
        {
            get { return m_Tcp; }
            set { m_Tcp = value; }
        }

        /// <summary>
        /// Gets or sets the silverlight.
        /// </summary>
        /// <value>
        /// The silverlight.
        /// </value>
        public string Silverlight
        {
            get { return m_Silverlight; }
            set { m_Silverlight = value; }
        }
    }

    /// <summary>
    /// Defines the STMP (e-mail) settings used for communicating with SMTP servers
    /// </summary>
    public sealed class SmtpSettings
    {
        private string m_Password;
        /// <summary>
        /// Port and timeout are nullable so that "not configured" can be told apart from zero.
        /// </summary>
        private int? m_Port;
        private TimeSpan? m_SendTimeout;
        private string m_Server;
        private string m_UserName;

        /// <summary>
        /// Gets or sets the password.
        /// </summary>
        /// <value>
        /// The password.
        /// </value>
        public string Password
        {
            get { return m_Password; }
            set { m_Password = value; }
        }

        /// <summary>
        /// Gets or sets the port.
        /// </summary>
        /// <value>
        /// The port.
        /// </value>
        public int? Port
        {
            get { return m_Port; }
            set { m_Port = value; }
        }

        /// <summary>
        /// Gets or sets the send timeout.
        /// </summary>
        /// <value>
        /// The send timeout.
        /// </value>
        public TimeSpan? SendTimeout
        {
            get { return m_SendTimeout; }
            set { m_SendTimeout = value; }
        }

        /// <summary>
        /// Gets or sets the server.
        /// </summary>
        /// <value>
        /// The server.
        /// </value>
        public string Server
        {
            get { return m_Server; }
            set { m_Server = value; }
        }

        /// <summary>
        /// Gets or sets the name of the user.
        /// </summary>
        /// <value>
        /// The name of the user.
        /// </value>
        public string UserName
        {
            get { return m_UserName; }
            set { m_UserName = value; }
        }
    }

    /// <summary>
    /// Defines the logging settings
    /// </summary>
    public sealed class LogSettings
    {
        private string m_Path;

        /// <summary>
        /// Gets or sets the path.
        /// </summary>
        /// <value>
        /// The path.
        /// </value>
        public string Path
        {
            get { return m_Path; }
            set { m_Path = value; }
        }
    }
}
