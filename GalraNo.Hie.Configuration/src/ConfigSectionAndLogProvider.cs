/*
 * Keeps the logging settings of a configuration section in step with a log4net XML file on disk.
 * Loading reads the base section and then rebuilds its logger settings by parsing that file.
 * Saving writes the base section and then regenerates the whole file from the logger settings.
 * When a SQL Server database appender is configured, saving either creates and migrates the log
 * database or reads its last update time. Loading queries the same database to decide whether the
 * next save must create or upgrade it. Subclasses supply the log database name and the credentials
 * of the login that log4net writes with.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Web.Hosting;
using FluentMigrator;
using FluentMigrator.Runner;
using FluentMigrator.Runner.Announcers;
using FluentMigrator.Runner.Generators.SqlServer;
using FluentMigrator.Runner.Initialization;
using FluentMigrator.Runner.Processors;
using Microsoft.Extensions.DependencyInjection;
using GalraNo.Hie.Configuration.ConfigSections.Server.Logging;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Logging;

namespace GalraNo.Hie.Configuration {
  /// <summary>
  /// Generic base for providers whose section type carries a LoggerConfig and has a parameterless
  /// constructor. The three abstract properties feed every log-database connection string and the
  /// login that CreateLogDb sets up.
  /// </summary>
  public abstract class ConfigSectionAndLogProvider<TConfigSection> : BaseConfigSectionProvider<TConfigSection>
                                                                      where TConfigSection : GalraNoConfigurationSectionWithLog, new() {
    /// <summary>
    /// Path of the log4net XML file, which is both read and rewritten. It is fixed in the
    /// constructor.
    /// </summary>
    private readonly string log4NetConfigPath;

    /// <summary>
    /// Used as the Initial Catalog of every log-database connection and as the name of the database
    /// CreateLogDb creates.
    /// </summary>
    protected abstract string LogDbName { get; }
    /// <summary>
    /// Login and user name created by CreateLogDb. Log4net and the version queries connect with it,
    /// while administrator credentials are used only during creation.
    /// </summary>
    protected abstract string LogDbUser { get; }
    protected abstract string LogDbPassword { get; }

    /// <summary>
    /// Passes empty strings, so the base gets "" and the log4net path falls back to the application
    /// root.
    /// </summary>
    protected ConfigSectionAndLogProvider() : this("", "") {}

    protected ConfigSectionAndLogProvider(string configPath) : this(configPath, "") {}

    /// <summary>
    /// A null or empty log4net path is resolved with HostingEnvironment.MapPath to log4net.config
    /// in the application root.
    /// </summary>
    protected ConfigSectionAndLogProvider(string configPath, string log4NetConfigPath) : base(configPath) {
      this.log4NetConfigPath = log4NetConfigPath;
      if (string.IsNullOrEmpty(log4NetConfigPath)) {
        this.log4NetConfigPath = HostingEnvironment.MapPath("~/log4net.config");
      }
    }

    /// <summary>
    /// Order matters here: the base section is saved before the log4net file is regenerated, and
    /// regenerating may create or migrate the log database. Any failure is rethrown as a plain
    /// Exception that carries only the message. The one SqlTransaction-completed message is swapped
    /// for guidance to run log maintenance first.
    /// </summary>
    public override void SaveConfiguration(TConfigSection config) {
      try {
        base.SaveConfiguration(config);
        UpdateLog4NetConfig(config.LoggerConfig);
      } catch (Exception ex) {
        if (ex.Message.Equals("This SqlTransaction has completed; it is no longer usable.")) {
          throw new Exception("Please clean up logs by selecting 'Log Maintenance' task under Logs tab and try again");
        }
        throw new Exception(ex.Message);
      }
    }

    /// <summary>
    /// Whatever LoggerConfig the base loaded is replaced with what is parsed from the log4net file.
    /// Parsing may open connections to the log database.
    /// </summary>
    public override TConfigSection LoadConfiguration() {
      TConfigSection configSection = base.LoadConfiguration();
      configSection.LoggerConfig = GetLog4NetConfig();
      return configSection;
    }

    /// <summary>
    /// Builds an object tree of the log4net schema types. The top-level children are the configured
    /// appenders followed by root, and root holds the level followed by one appender_ref per
    /// appender. The appender names written here must match the switch cases in GetLog4NetConfig
    /// and GetByRef for the file to load back. The method also sets LastUpdated on the
    /// AdoNetAppender it receives.
    /// </summary>
    private void UpdateLog4NetConfig(Log4NetConfig log4NetConfig) {
      log4net config = new log4net();
      var configChildren = new List<object>();

      // writing root section
      var root = new root();
      var rootChildren = new List<object>();
      // The level is converted by enum name, so Log4NetConfig.Level's name must exist in
      // log4netLevel or Enum.Parse throws ArgumentException. Loading converts back by numeric
      // value, so the two enums must agree in both names and values.
      var level = new level {
                              value = (log4netLevel) Enum.Parse(typeof (log4netLevel), log4NetConfig.Level.ToString())
                            };
      rootChildren.Add(level);

      //writing file appender section
      if (log4NetConfig.RollingLogFileAppender != null) {
        // This name is the key that the appender_ref added below points to.
        var fileAppender = new appender {
                                          name = "RollingLogFileAppender",
                                          type = log4netAppenderTypes.log4net_Appender_RollingFileAppender
                                        };

        var fileAppenderSection = AssignFileAppenderDescriptors(log4NetConfig);
        fileAppender.children = fileAppenderSection.ToArray();

        configChildren.Add(fileAppender);

        // The root only uses an appender if it is referenced here by the same name.
        rootChildren.Add(new appender_ref {name = "RollingLogFileAppender"});
      }

      //writing db appender section
      if (log4NetConfig.AdoNetAppender != null) {
        // Same pairing as the file appender: the name given here is repeated in the appender_ref
        // below.
        var dbAppender = new appender {
                                        name = "AdoNetAppender_SqlServer",
                                        type = log4netAppenderTypes.log4net_Appender_AdoNetAppender_SqlServer
                                      };
        var dbAppenderSection = AssignDbAppenderDescriptors(log4NetConfig);
        dbAppender.children = dbAppenderSection.ToArray();

        configChildren.Add(dbAppender);

        rootChildren.Add(new appender_ref {name = "AdoNetAppender_SqlServer"});

        // create db logging instance
        if (log4NetConfig.AdoNetAppender.CreateDb) {
          // Runs with the administrator credentials from the appender model and ends with the
          // migrations applied.
          CreateLogDb(log4NetConfig.AdoNetAppender);
          log4NetConfig.AdoNetAppender.LastUpdated = DateTime.Now; // we just created db with date time as now
        } else {
          // Without creation, the time comes from the log database. It is null when the query
          // raises a SqlException, for example when the server, login or table is missing.
          log4NetConfig.AdoNetAppender.LastUpdated = GetLastUpdated(log4NetConfig.AdoNetAppender);
        }
      }

      // writing root section
      root.children = rootChildren.ToArray();
      // Root is added after the appenders, so it is the last element in the written file.
      configChildren.Add(root);

      // assigning configuration settings
      config.children = configChildren.ToArray();

      // saving entire config to file
      GalraNoXmlSerializer.SerializeToFile(config, log4NetConfigPath);
    }

    /// <summary>
    /// Connects as the log user. The FormatStr arguments map as {0} server, {1} user, {2} password
    /// and {3} database, which is not the order they appear in the string. The result is the latest
    /// DateTimeUpdated in VersionInfo.
    /// </summary>
    private DateTime? GetLastUpdated(AdoNetSqlServerAppender adoNetSqlServerAppender) {
      var connectionString = @"Data Source={0};Initial Catalog={3};User Id={1};Password={2};".FormatStr(adoNetSqlServerAppender.DbServer
                                                                                                       , LogDbUser
                                                                                                       , LogDbPassword, LogDbName);
      using (var con = new SqlConnection(connectionString)) {
        var command = new SqlCommand("select max(DateTimeUpdated) from VersionInfo") {Connection = con};
        try {
          con.Open();
          return (DateTime) command.ExecuteScalar();
        } catch (SqlException) {
          // A SqlException means the log database cannot be queried yet, which callers show as no
          // known update time.
          return null;
        } finally {
          con.Close();
        }
      }
    }

    /// <summary>
    /// Runs three stages in a fixed order. First it creates the database through master, then it
    /// creates the login and user while connected to the new database, then it runs migrations.
    /// Each later stage needs the earlier one, because the second connection's Initial Catalog is
    /// the log database itself. The first two stages check for existence first, so the method can
    /// be rerun against an existing database.
    /// </summary>
    private void CreateLogDb(AdoNetSqlServerAppender adoNetSqlServerAppender) {
      var writer = new StringWriter();

      // Connects to master because the target database may not exist yet.
      var connectionString =
        @"Data Source={0};Initial Catalog=master;User Id={1};Password={2};".FormatStr(adoNetSqlServerAppender.DbServer,
                                                                                       adoNetSqlServerAppender.AdministratorUserName,
                                                                                       adoNetSqlServerAppender.AdministratorPassword);
      // Same administrator credentials as the master connection, but it targets the log database.
      // The login and migration stages use this connection string.
      var newConnectionString = @"Data Source={0};Initial Catalog={3};User Id={1};Password={2};"
        .FormatStr(adoNetSqlServerAppender.DbServer, adoNetSqlServerAppender.AdministratorUserName,
                   adoNetSqlServerAppender.AdministratorPassword, LogDbName);
      // Progress messages go to the in-memory writer only.
      IAnnouncer announcer = new TextWriterAnnouncer(writer);
      try {
        announcer.Say("Starting upgrade");

        // creating DB
        using (var dbCreationconnection = new SqlConnection(connectionString)) {
          SqlCommand dbCreationCommand;
          // The database name arrives as a parameter and goes through quotename inside dynamic
          // SQL, because CREATE DATABASE cannot take a variable as its name. db_id returning null
          // means the database is absent.
          dbCreationCommand = new SqlCommand(@"if db_id(@dbName) is null
                                begin
                                    declare @sql nvarchar(max) = N'Create Database ' + quotename(@dbName)
                                    exec (@sql)
                                end");
          // The same name is later used as the Initial Catalog, so it must be the exact database
          // name.
          dbCreationCommand.Parameters.AddWithValue("@dbName", LogDbName);
          dbCreationCommand.Connection = dbCreationconnection;
          try {
            dbCreationconnection.Open();
            announcer.Say("Creating Database if executing first time");
            dbCreationCommand.ExecuteNonQuery();
          } finally {
            dbCreationconnection.Close();
          }
        }

        // creating login and user
        using (var createLoginUserConnection = new SqlConnection(newConnectionString)) {
          SqlCommand logUserModifier;
          // The login is server-wide and is created only when syslogins lacks it. An existing
          // login keeps its current password, so LogDbPassword must already match it. The user and
          // its grants are created in the connection's current database, which is the log
          // database. The size 258 covers quotename's worst case: a 128-character name with every
          // bracket doubled, plus two delimiters, gives 2 × 128 + 2 = 258.
          logUserModifier = new SqlCommand(@"declare @user nvarchar(258) = quotename(@logUser)
                                declare @sql nvarchar(max)
                                If not Exists (select loginname from master.dbo.syslogins where name = @logUser)
                                begin
                                    set @sql = N'CREATE LOGIN ' + @user + N' WITH PASSWORD=' + quotename(@logPassword, '''') + N', DEFAULT_DATABASE=' + quotename(@dbName) + N',
                                    DEFAULT_LANGUAGE=[us_english], CHECK_EXPIRATION=OFF, CHECK_POLICY=OFF'
                                    exec (@sql)
                                end
                                If not Exists (select name from sys.sysusers where name= @logUser)
                                begin
                                    set @sql = N'CREATE USER ' + @user + N' for login ' + @user + N'
                                    GRANT DELETE TO ' + @user + N'
                                    GRANT EXECUTE TO ' + @user + N'
                                    GRANT INSERT TO ' + @user + N'
                                    GRANT UPDATE TO ' + @user + N'
                                    GRANT REFERENCES TO ' + @user + N'
                                    GRANT SELECT TO ' + @user + N'
                                    GRANT SHOWPLAN TO ' + @user
                                    exec (@sql)
                                end") {Connection = createLoginUserConnection};
          // All three values are bound as parameters. The SQL only concatenates them after passing
          // them through quotename.
          logUserModifier.Parameters.AddWithValue("@dbName", LogDbName);
          logUserModifier.Parameters.AddWithValue("@logUser", LogDbUser);
          logUserModifier.Parameters.AddWithValue("@logPassword", LogDbPassword);
          try {
            createLoginUserConnection.Open();
            announcer.Say("Creating Log DB Login and Log DB User if executing first time");
            logUserModifier.ExecuteNonQuery();
          } finally {
            createLoginUserConnection.Close();
          }
        }

        // migrating db
        // A zero timeout (infinite) keeps long migrations from being cut off.
        using (var services = new ServiceCollection().AddFluentMigratorCore()
                 .ConfigureRunner(rb => rb.AddSqlServer2008()
                                          .WithGlobalConnectionString(newConnectionString)
                                          .WithGlobalCommandTimeout(TimeSpan.Zero)
                                          .ScanIn(Assembly.Load("GalraNo.Hie.DbLogging")).For.Migrations())
                 .BuildServiceProvider()) {
          // Applies every migration from the GalraNo.Hie.DbLogging assembly that the database has
          // not yet recorded, using the SQL Server 2008 generator. CheckCreateOrUpdateDbFlag
          // compares the recorded VersionInfo versions with the MigrationAttribute versions in the
          // same assembly.
          services.GetRequiredService<IMigrationRunner>().MigrateUp();
        }
      } finally {
        // The progress text is never read back.
        writer.Dispose();
      }
    }

    private List<object> AssignDbAppenderDescriptors(Log4NetConfig log4NetConfig) {
      var dbAppenderSection = new List<object> {
                                                 new bufferSize() {value = log4NetConfig.AdoNetAppender.BufferSize},
                                                 new encrypt {value = log4NetConfig.AdoNetAppender.EncryptLog},
                                                 new connectionType {value = connectionTypeTypes.System_Data_SqlClient_SqlConnection_System_Data_SqlClient},
                                                 new connectionString {
                                                                        value = ConnectionStringEncryptor.EncryptSqlConnectionString(GetLog4NetConnectionString(log4NetConfig.AdoNetAppender))
                                                                      },
                                                 new commandText {
                                                                   value =
                                                                     "INSERT INTO Log ([Date],[Thread],[CallerIP],[Level],[Logger],[Message]" +
                                                                     (log4NetConfig.AdoNetAppender.EncryptLog ? ",[Encrypted]" : "") +
                                                                     ") VALUES (@log_date, @thread, @callerIP, @log_level, @logger, @message"+
                                                                     (log4NetConfig.AdoNetAppender.EncryptLog ? ", 1" : "")
                                                                     +")"
                                                                 },
                                                 new parameter {
                                                                 children = new object[] {
                                                                                           new parameterName {value = "@log_date"},
                                                                                           new dbType {value = DbType.DateTime},
                                                                                           new layout {
                                                                                                        type = log4netLayoutTypes.log4net_Layout_PatternLayout,
                                                                                                        value = "%date{yyyy'-'MM'-'dd HH':'mm':'ss'.'fff}"
                                                                                                      }
                                                                                          }
                                                               },
                                                 new parameter {
                                                                 children = new object[] {
                                                                                           new parameterName {value = "@thread"},
                                                                                           new dbType {value = DbType.String},
                                                                                           new size {value = 255},
                                                                                           new layout {
                                                                                                        type = log4netLayoutTypes.log4net_Layout_PatternLayout,
                                                                                                        value = "%thread"
                                                                                                      }
                                                                                          }
                                                               },
                                                 new parameter {
                                                                 children = new object[] {
                                                                                           new parameterName {value = "@callerIP"},
                                                                                           new dbType {value = DbType.String},
                                                                                           new size {value = 40},
                                                                                           new layout {
                                                                                                        type = log4netLayoutTypes.log4net_Layout_PatternLayout,
                                                                                                        value = "%P{callerIP}"
                                                                                                      }
                                                                                          }
                                                               },
                                                 new parameter {
                                                                 children = new object[] {
                                                                                           new parameterName {value = "@log_level"},
                                                                                           new dbType {value = DbType.String},
                                                                                           new size {value = 50},
                                                                                           new layout {
                                                                                                        type = log4netLayoutTypes.log4net_Layout_PatternLayout,
                                                                                                        value = "%level"
                                                                                                      }
                                                                                          }
                                                               },
                                                 new parameter {
                                                                 children = new object[] {
                                                                                           new parameterName {value = "@logger"},
                                                                                           new dbType {value = DbType.String},
                                                                                           new size {value = 255},
                                                                                           new layout {
                                                                                                        type = log4netLayoutTypes.log4net_Layout_PatternLayout,
                                                                                                        value = "%logger"
                                                                                                      }
                                                                                          }
                                                               },
                                                 new parameter {
                                                                 children = new object[] {
                                                                                           new parameterName {value = "@message"},
                                                                                           new dbType {value = DbType.String},
                                                                                           new size {value = 4000},
                                                                                           new layout {
                                                                                                        type = log4netLayoutTypes.log4net_Layout_PatternLayout,
                                                                                                        value = "%message"
                                                                                                      }
                                                                                          }
                                                               }
                                               };
      return dbAppenderSection;
    }

    /// <summary>
    /// Sets ApplicationName to Log4NetLogger and uses the log user's credentials. It is used both
    /// for the stored appender connection string and for the version check when loading.
    /// </summary>
    private string GetLog4NetConnectionString(AdoNetSqlServerAppender adoNetAppender) {
      var sqlConnectionStringBuilder = new SqlConnectionStringBuilder {
                                                                        ApplicationName = "Log4NetLogger",
                                                                        InitialCatalog = LogDbName,
                                                                        DataSource = adoNetAppender.DbServer,
                                                                        UserID = LogDbUser,
                                                                        Password = LogDbPassword
                                                                      };

      // AssignDataSource reads only DataSource from the stored string. Catalog and credentials
      // always come from the abstract properties.
      return sqlConnectionStringBuilder.ConnectionString;
    }

    /// <summary>
    /// Configures an appending rolling file appender with MinimalLock, which holds the file lock
    /// only for each write. The sizes use InvariantCulture, so they carry no culture-specific
    /// digits or separators. MaximumFileSize is written with an MB suffix, so 10 becomes "10MB",
    /// and AssignParams strips the suffix back off. RollingStyle is written by enum name, and
    /// Enum.Parse reads it back.
    /// </summary>
    private static List<object> AssignFileAppenderDescriptors(Log4NetConfig log4NetConfig) {
      return new List<object> {
                                new file {value = log4NetConfig.RollingLogFileAppender.LogFilePath},
                                new appendToFile {value = true},
                                new lockingModel {
                                                   type = lockingModelTypes.log4net_Appender_FileAppender_MinimalLock
                                                 },
                                new param {
                                            name = "MaxSizeRollBackups",
                                            value =
                                              log4NetConfig.RollingLogFileAppender.MaxSizeRollBackups.ToString(
                                                                                                               CultureInfo.InvariantCulture)
                                          },
                                new param {
                                            name = "MaximumFileSize",
                                            value =
                                              log4NetConfig.RollingLogFileAppender.MaximumFileSizeMb.ToString(CultureInfo.InvariantCulture) +
                                              "MB"
                                          },
                                new param {
                                            name = "RollingStyle",
                                            value = log4NetConfig.RollingLogFileAppender.RollingStyle.ToString()
                                          }
                                ,
                                new param {
                                            name = "StaticLogFileName",
                                            value = "True"
                                          },
                                new layout {
                                             type = log4netLayoutTypes.log4net_Layout_PatternLayout,
                                             parameters = new object[] {
                                                                         new conversionPattern {
                                                                                                 // Writes the date, the thread with the callerIP
                                                                                                 // context property, the level padded to five
                                                                                                 // characters, the logger, the nested diagnostic
                                                                                                 // context and the message, one entry per line.
                                                                                                 value =
                                                                                                   "%date [%thread %P{callerIP}] %-5level %logger [%ndc] - %message%newline"
                                                                                               }
                                                                       }
                                           }
                              };
    }

    /// <summary>
    /// Parses the log4net file back into a Log4NetConfig. If deserializing fails with
    /// InvalidOperationException or XmlException, a default config with no appenders is returned.
    /// If the root element is missing, it throws. Each appender_ref must resolve to an appender of
    /// the same name or it throws. Names outside the two known appenders are then ignored.
    /// </summary>
    private Log4NetConfig GetLog4NetConfig() {
      var result = new Log4NetConfig();
      log4net config;
      try {
        config = GalraNoXmlSerializer.DeserializeFromFile<log4net>(log4NetConfigPath);
      } catch (InvalidOperationException) {
        return result;
      }
      catch (System.Xml.XmlException) {
        return result;
      }
      
      // Children are typed as object, so they are cast to an array and filtered by element type.
      var rootAppender = ((object[]) config.children).OfType<root>().FirstOrDefault();
      if (rootAppender == null) {
        throw new Exception("Log4Net root element is missing");
      }

      var levelAppender = ((object[]) rootAppender.children).OfType<level>().FirstOrDefault();
      if (levelAppender != null) {
        // Converts by numeric value, the counterpart of the name-based parse used when saving.
        result.Level = (LogLevel) Enum.ToObject(typeof (LogLevel), levelAppender.value);
      } else {
        // A root without a level element loads as ALL.
        result.Level = LogLevel.ALL;
      }

      ((object[]) rootAppender.children).OfType<appender_ref>().ForEach(ar => {
                                                                          // dynamic lets the Assign calls below bind at run
                                                                          // time to the model type GetByRef returned. It is
                                                                          // null for unknown names, which no case handles.
                                                                          dynamic logConfig = GetByRef(ar.name);
                                                                          var log4NetAppender = ((object[]) config.children).OfType<appender>().FirstOrDefault(a => a.name == ar.name);
                                                                          if (log4NetAppender == null) {
                                                                            throw new Exception(String.Format("Unresolved appender '{0}'", ar.name));
                                                                          }
                                                                          switch (ar.name) {
                                                                            case "RollingLogFileAppender":
                                                                              AssignFile(logConfig, log4NetAppender);
                                                                              AssignParams(logConfig, log4NetAppender);
                                                                              // For the file appender, the file path and roll
                                                                              // parameters are copied before the model is
                                                                              // attached.
                                                                              result.RollingLogFileAppender = logConfig as RollingLogFileAppender;
                                                                              break;
                                                                            case "AdoNetAppender_SqlServer":
                                                                              AssignBufferSize(logConfig, log4NetAppender);
                                                                              AssignEncryptionOption(logConfig, log4NetAppender);
                                                                              AssignDataSource(logConfig, log4NetAppender);
                                                                              // The database case copies the buffer size,
                                                                              // encryption flag and server name before attaching
                                                                              // the model.
                                                                              result.AdoNetAppender = logConfig as AdoNetSqlServerAppender;
                                                                              if (result.AdoNetAppender != null) {
                                                                                // Sets CreateDb from the database's migration state
                                                                                // first, so a later save knows whether to create or
                                                                                // upgrade. LastUpdated is read afterwards.
                                                                                CheckCreateOrUpdateDbFlag(result.AdoNetAppender);
                                                                                result.AdoNetAppender.LastUpdated = GetLastUpdated(result.AdoNetAppender);
                                                                              }
                                                                              break;
                                                                          }
                                                                        });
      return result;
    }

    /// <summary>
    /// Decides whether the next save must create or migrate the log database, connecting as the log
    /// user. A recorded version of 0 means nothing has been migrated yet. Otherwise the highest
    /// MigrationAttribute version in the DbLogging assembly is compared with the database's. For
    /// example, a database at 5 against an assembly at 7 sets CreateDb to true, and 7 against 7
    /// sets it to false.
    /// </summary>
    private void CheckCreateOrUpdateDbFlag(AdoNetSqlServerAppender adoNetSqlServerAppender) {
      using (var connection = new SqlConnection(GetLog4NetConnectionString(adoNetSqlServerAppender))) {
        try {
          const string sqlQuery = "select max(Version) from VersionInfo";
          var command = new SqlCommand(sqlQuery, connection);
          connection.Open();
          var databaseVersion = Convert.ToInt64(command.ExecuteScalar() ?? 0);
          if (databaseVersion == 0) { // if version is 0, database might not be created
            adoNetSqlServerAppender.CreateDb = true;
            return;
          }
          var latestVersionInAssembly =
                                    Assembly.Load("GalraNo.Hie.DbLogging").GetTypes()
                                      .Select(t => t.GetAttribute<MigrationAttribute>()).Where(m => m != null).Max(m => m.Version);
          adoNetSqlServerAppender.CreateDb = latestVersionInAssembly > databaseVersion;
        }
        catch (SqlException) {
          // Any SqlException, such as a missing database, login or VersionInfo table, is treated
          // as needing creation.
          adoNetSqlServerAppender.CreateDb = true;
        } finally {
          connection.Close();
        }
      }
    }

    /// <summary>
    /// Maps the two known appender names to fresh model objects and returns null for any other
    /// name. The names must match those written by UpdateLog4NetConfig.
    /// </summary>
    public static object GetByRef(string appenderRef) {
      switch (appenderRef) {
        case "RollingLogFileAppender":
          return new RollingLogFileAppender();
        case "AdoNetAppender_SqlServer":
          return new AdoNetSqlServerAppender();
      }
      return null;
    }

    /// <summary>
    /// Takes only the server name from the stored connection string. The change is skipped when the
    /// element is missing or empty, which leaves DbServer at its model default.
    /// </summary>
    private static void AssignDataSource(AdoNetSqlServerAppender appender, appender log4NetAppender) {
      if (log4NetAppender.children.OfType<connectionString>().FirstOrDefault() != null
        && !string.IsNullOrEmpty(log4NetAppender.children.OfType<connectionString>().FirstOrDefault().value)) {
        appender.DbServer = new SqlConnectionStringBuilder(log4NetAppender.children.OfType<connectionString>().FirstOrDefault().value).DataSource;
      }
    }

    /// <summary>
    /// Overwrites BufferSize only when the element exists, otherwise the model default stays.
    /// </summary>
    private static void AssignBufferSize(AdoNetSqlServerAppender appender, appender log4NetAppender) {
      if (log4NetAppender.children.OfType<bufferSize>().FirstOrDefault() != null) {
        appender.BufferSize = log4NetAppender.children.OfType<bufferSize>().FirstOrDefault().value;
      }
    }

    /// <summary>
    /// Same pattern as the buffer size: EncryptLog changes only when an encrypt element exists.
    /// </summary>
    private static void AssignEncryptionOption(AdoNetSqlServerAppender appender, appender log4NetAppender) {
      if (log4NetAppender.children.OfType<encrypt>().FirstOrDefault() != null) {
        appender.EncryptLog = log4NetAppender.children.OfType<encrypt>().FirstOrDefault().value;
      }
    }

    /// <summary>
    /// Reads known params by name and ignores any others. int.Parse throws FormatException on a
    /// non-numeric value. MaximumFileSize drops the MB suffix before parsing, so "10MB" yields 10.
    /// </summary>
    private static void AssignParams(RollingLogFileAppender appender, appender log4NetAppender) {
      log4NetAppender.children.OfType<param>().ForEach(p => {
                                            switch (p.name) {
                                              case "MaxSizeRollBackups":
                                                appender.MaxSizeRollBackups = int.Parse(p.value);
                                                break;
                                              case "MaximumFileSize":
                                                appender.MaximumFileSizeMb = int.Parse(p.value.Replace("MB", ""));
                                                break;
                                              case "RollingStyle":
                                                appender.RollingStyle = (RollingMode) Enum.Parse(typeof (RollingMode), p.value);
                                                break;
                                            }
                                          });
    }

    /// <summary>
    /// The log file path is copied only when a non-empty file element exists.
    /// </summary>
    private static void AssignFile(RollingLogFileAppender appender, appender log4NetAppender) {
      if (log4NetAppender.children.OfType<file>().FirstOrDefault() != null && !string.IsNullOrEmpty(log4NetAppender.children.OfType<file>().FirstOrDefault().value)
      ) {
        appender.LogFilePath = log4NetAppender.children.OfType<file>().FirstOrDefault().value;
      }
    }
  }
}
