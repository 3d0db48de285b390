/*
 * Hosts a set of import agents behind one remotable object and routes caller messages to them by
 * agent type. A constructor sets up the shared static Logger with this object's text log, and
 * LoadAssemblies then builds five agents into a dictionary keyed by the integer value of
 * GaldaRelRosettaInterfaceAgent. After they are built, options from an optional external config
 * file are pushed into four of those agents. The ProcessMessage overloads and GeneratePartialCCDs
 * only look up an agent and call its RunAgent, so LoadAssemblies must run first or every lookup
 * throws KeyNotFoundException. Dispose closes the log and disconnects the object from remoting.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Reflection; 
using System.Runtime;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Lifetime;
using System.Diagnostics;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Epm.Components.BusinessModel;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using System.Xml;
using System.Collections;
using System.Collections.Specialized;
using System.Configuration;
using System.Globalization;

namespace GalraNo.GaldaRel.Interfaces
{
   /// <summary>
   ///   Creates the import agents and passes messages to them<br/>
   /// </summary>
   public class GaldaRelRosettaInterfaceFactory   :   MarshalByRefObject, IDisposable
   {
      #region Fields
      /// <summary>
      /// The factory's own text log; the Dispose path sets it to null after disposing it.
      /// </summary>
      protected XLogWriter m_TxtLogger = null;
      /// <summary>
      /// Suffix added to every log file name so that several instances write separate files, e.g.
      /// "2" gives "Rosetta.Factory_2.log" and "rosetta.imh.cda_2.log"; null or empty keeps the
      /// plain names.
      /// </summary>
      private readonly string m_LogFileInd;  //for rosetta multiple service support
      
      /// <summary>
      /// Local dictionary where we store and obtain the instance of the agents
      /// </summary> 
      private Dictionary<int, NextMDIMHInterfaceAgentBase> m_Agents;
      /// <summary>
      /// Set by Dispose(bool) so that a second Dispose, or the finalizer after Dispose, does
      /// nothing.
      /// </summary>
      private bool _disposed = false;
      #endregion Fields

      #region Methods

      /// <summary>
      /// Writes to the Windows event log; used only where the text logger itself may be gone or
      /// failing, such as in Dispose and Disconnect.
      /// </summary>
      private void AddEventLog(string entry)
      {
         try
         {
            const string sSource = "ZENDAVORosetta";

            using (EventLog eventLog = new EventLog())
            {
               // The source is created on first use; this call can fail without enough rights, and
               // the catch below then drops the entry.
               if (!EventLog.SourceExists(sSource))
               {
                  EventLog.CreateEventSource(sSource, sSource);
               }
               eventLog.Source = sSource;
               eventLog.EnableRaisingEvents = true;
               eventLog.WriteEntry(entry);
               eventLog.Close();
            }
         }
         catch
         {
            // Ignore exceptions caused by logging
         }
      }


      /// <summary>
      /// Walks the exception chain from the outermost exception inward and, for each level, adds
      /// its stack trace (if any) followed by a numbered message. For example, an outer "A"
      /// wrapping an inner "B" yields "...Exception 1 -- A" and then "...Exception 2 -- B". Null
      /// input returns an empty string.
      /// </summary>
      public static string RecursiveExceptionMessage(Exception ex)
      {
         Exception _ex;

         string result = "";
         int exCount = 1;
         // Follows InnerException until null, so every nested level is reported.
         for (_ex = ex; _ex != null; _ex = _ex.InnerException)
         {
            if (!string.IsNullOrEmpty(_ex.StackTrace))
            {
               result += "Stack Trace\r\n";
               result += _ex.StackTrace;
            }

            result += string.Format(System.Globalization.CultureInfo.InvariantCulture, "\r\nException {0} -- {1}\r\n", exCount.ToString(), _ex.Message);
            exCount++;

         }

         return (result);
      }

      /// <summary>
      /// Maps "1", "-1", "TRUE", "Y", "T" and "YES" to true, ignoring case and surrounding spaces;
      /// anything else is false, e.g. " yes " is true, "no" or "2" is false. Null input throws
      /// NullReferenceException from ToUpper.
      /// </summary>
      public static bool ConvertToBool(string val)
      {
         bool b=false;
         switch (val.ToUpper().Trim())
         {
            case "1":
               b=true;
               break;
            case "-1":
               b=true;
               break;
            case "TRUE":
               b=true;
               break;
            case "Y":
               b=true;
               break;
            case "T":
               b=true;
               break;
            case "YES":
               b=true;
               break;
            default:
               b=false;
               break;
         }
         return b;

      }

      protected string GetExecutableFolder()
      {
         return GetExecutableFolder(true);
      }

      protected string GetExecutableFolder(bool appendFinalDirSep)
      {
         string executableFileName = Assembly.GetExecutingAssembly().GetName().CodeBase;
         string sourceFolder = Path.GetDirectoryName(executableFileName);
         // Optional trailing separator so that callers can append a file or folder name by plain
         // concatenation.
         if (appendFinalDirSep) sourceFolder += Path.DirectorySeparatorChar;

         // "file:\C:\dir\" on Windows, "file:/dir/" under Mono: the scheme goes, a Unix path keeps its root.
         sourceFolder = Regex.Replace(sourceFolder, @"file:\\|file:(?=/)", "", RegexOptions.IgnoreCase);

         return sourceFolder;
      }

      #endregion Methods


      /// <summary>
      /// Sets up logging only and loads no agents; LoadAssemblies must be called before any
      /// ProcessMessage. The factory log is written to the executable folder.
      /// </summary>
      public GaldaRelRosettaInterfaceFactory(string logFileInd=null)
      {
         m_LogFileInd=logFileInd;
         this.m_Agents = new Dictionary<int, NextMDIMHInterfaceAgentBase>();

         bool encrypted=true;
         try
         {
            // AppSettings returns null for a missing key, and ConvertToBool then throws; the catch
            // turns that into encryption on, so encryption is off only when the setting is present
            // and not a true value.
            encrypted=ConvertToBool(ConfigurationManager.AppSettings["EnableLogEncryption"]);
         }
         catch (Exception)
         {
            encrypted=true;
         }

         string sLogFileName=string.IsNullOrEmpty(m_LogFileInd) ? "Rosetta.Factory.log" : "Rosetta.Factory_"+m_LogFileInd+ ".log";
         m_TxtLogger=new XLogWriter(sLogFileName, Path.Combine(GetExecutableFolder(), sLogFileName), encrypted);
         // These are static settings on the shared Logger, so each factory constructed resets them
         // for the whole process: error, info, critical and fatal on; protocol, SQL and trace off.
         GalraNo.Core.Logging.Logger.LevelSettings.LogError=true;
         GalraNo.Core.Logging.Logger.LevelSettings.LogInfo=true;
         GalraNo.Core.Logging.Logger.LevelSettings.LogCritial=true;
         GalraNo.Core.Logging.Logger.LevelSettings.LogFatal=true;
         GalraNo.Core.Logging.Logger.LevelSettings.LogProtocol=false;
         GalraNo.Core.Logging.Logger.LevelSettings.LogSQL=false;
         GalraNo.Core.Logging.Logger.LevelSettings.LogTrace=false;
         GalraNo.Core.Logging.Logger.StartLogging(m_TxtLogger);
         GalraNo.Core.Logging.Logger.Info(m_TxtLogger, "Instantiating Logger");
         
      }


      /// <summary>
      /// The finalizer path only marks the object disposed; the logger and the remoting connection
      /// are released only through Dispose().
      /// </summary>
      ~GaldaRelRosettaInterfaceFactory()
      {
         Dispose(false);
      }


      /// <summary>
      /// Unlike the other constructor, this one writes the factory log into logDirectory and loads
      /// the agents right away.
      /// </summary>
      public GaldaRelRosettaInterfaceFactory(string agentName, string dsnName, string userName, string password, string logName, string logDirectory, string logArchiveDir, LogLevel threshold, string logFileInd=null)
      {
         m_LogFileInd=logFileInd;
         this.m_Agents = new Dictionary<int, NextMDIMHInterfaceAgentBase>();

         bool encrypted=true;
         try
         {
            encrypted=ConvertToBool(ConfigurationManager.AppSettings["EnableLogEncryption"]);
         }
         catch (Exception)
         {
            encrypted=true;
         }
         string sLogFileName=string.IsNullOrEmpty(m_LogFileInd) ? "Rosetta.Factory.log" : "Rosetta.Factory_"+m_LogFileInd+ ".log";

         m_TxtLogger=new XLogWriter(sLogFileName, Path.Combine(logDirectory, sLogFileName), encrypted);
         GalraNo.Core.Logging.Logger.LevelSettings.LogError=true;
         GalraNo.Core.Logging.Logger.LevelSettings.LogInfo=true;
         GalraNo.Core.Logging.Logger.LevelSettings.LogCritial=true;
         GalraNo.Core.Logging.Logger.LevelSettings.LogFatal=true;
         GalraNo.Core.Logging.Logger.LevelSettings.LogProtocol=false;
         GalraNo.Core.Logging.Logger.LevelSettings.LogSQL=false;
         GalraNo.Core.Logging.Logger.LevelSettings.LogTrace=false;
         GalraNo.Core.Logging.Logger.StartLogging(m_TxtLogger);
         GalraNo.Core.Logging.Logger.Info(m_TxtLogger, "Instantiating Logger");

         LoadAssemblies(agentName, dsnName, userName, password, logName, logDirectory, logArchiveDir, threshold);
      }


      /// <summary>
      /// Builds the five agents in a fixed order, each with its own log file in logDirectory, then
      /// applies external options. Dictionary.Add throws on a duplicate key, so a second call fails
      /// at the first agent, and the outer catch hands the exception to ExceptionHandler. If any
      /// agent constructor throws, the agents after it are not added and no options are applied.
      /// </summary>
      public void LoadAssemblies(string agentName, string dsnName, string userName, string password, string logName, string logDirectory, string logArchiveDir, LogLevel threshold)
      {
         try
         {
            Logger.Info(m_TxtLogger, "Loading CDA Agent ");
            string sLogFileName=string.IsNullOrEmpty(m_LogFileInd) ? "rosetta.imh.cda.log" : "rosetta.imh.cda_" +m_LogFileInd+ ".log";
            this.m_Agents.Add((int)GaldaRelRosettaInterfaceAgent.IMHCDAAgent, new NextMDIMHCDAAgent(dsnName, userName, password, logDirectory, sLogFileName));

            Logger.Info(m_TxtLogger, "Loading Document Agent ");
            sLogFileName=string.IsNullOrEmpty(m_LogFileInd) ? "rosetta.imh.doc.log" : "rosetta.imh.doc_" +m_LogFileInd+ ".log";
            this.m_Agents.Add((int)GaldaRelRosettaInterfaceAgent.IMHDocumentAgent, new NextMDIMDocImportAgent(dsnName, userName, password, logDirectory, sLogFileName));

            Logger.Info(m_TxtLogger, "Loading PHR Agent ");
            sLogFileName=string.IsNullOrEmpty(m_LogFileInd) ? "rosetta.phr.doc.log" : "rosetta.phr.doc_" +m_LogFileInd+ ".log";
            this.m_Agents.Add((int)GaldaRelRosettaInterfaceAgent.PHRInterface, new NextMDPHRAgent(dsnName, userName, password, logDirectory, sLogFileName));

            Logger.Info(m_TxtLogger, "Loading PHR CDSC for clinical guidelines Agent ");
            sLogFileName=string.IsNullOrEmpty(m_LogFileInd) ? "rosetta.cdscphr.doc.log" : "rosetta.cdscphr.doc_" +m_LogFileInd+ ".log";
            this.m_Agents.Add((int)GaldaRelRosettaInterfaceAgent.PHRCDSCInterface, new NextMDPHRCDSCAgent(dsnName, userName, password, logDirectory, sLogFileName));

            // The partial agent is registered like the others but is not in the list passed to
            // AddOptionsFromConfig below, so it gets no options from the file.
            sLogFileName=string.IsNullOrEmpty(m_LogFileInd) ? "rosetta.phr.partial.doc.log" : "rosetta.phr.partial.doc_" +m_LogFileInd+ ".log";
            this.m_Agents.Add((int) GaldaRelRosettaInterfaceAgent.PHRCCDPartial, new NextMDPHRPartialAgent(dsnName, userName, password, logDirectory, sLogFileName));

            
            Logger.Info(m_TxtLogger, "Updating Options Values");
            // Options errors get their own catch, so the agents already added remain in use when
            // the config file is unreadable.
            try
            {
               AddOptionsFromConfig(
                     GaldaRelRosettaInterfaceAgent.IMHCDAAgent,
                     GaldaRelRosettaInterfaceAgent.IMHDocumentAgent,
                     GaldaRelRosettaInterfaceAgent.PHRInterface,
                     GaldaRelRosettaInterfaceAgent.PHRCDSCInterface
                  );
            }
            catch (Exception ex)
            {
               ExceptionHandler.HandleException(ex, m_TxtLogger.logName);
            }


         }
         catch (Exception ex)
         {
            ExceptionHandler.HandleException(ex, m_TxtLogger.logName);
         }
      }

      /// <summary>
      /// Make call to the running agent. 
      /// </summary>
      public void ProcessMessage(GaldaRelRosettaInterfaceAgent processor, string enterpriseId, string practiceId, string rawData)
      {
         // call the run-method of the processor
         this.m_Agents[(int)processor].RunAgent(rawData, enterpriseId, practiceId); // The document will not be returned to the caller
      }

      /// <summary>
      /// Make call to the running agent. 
      /// This overload returns the document to the caller.
      /// </summary>
      public void ProcessMessage(GaldaRelRosettaInterfaceAgent processor, string enterpriseId, string practiceId, string rawData, out string document)
      {
         // The callee must assign the out parameter as well; this assignment only gives it a value
         // before the call.
         document = string.Empty;
         this.m_Agents[(int)processor].RunAgent(rawData, enterpriseId, practiceId, out document);
      }

      public void ProcessMessage(GaldaRelRosettaInterfaceAgent processor, string enterpriseId, string practiceId, string rawData, out string document, out string error)
      {
         document=string.Empty;

         // Passes null as the request parameter; the next overload lets the caller supply one.
         this.m_Agents[(int)processor].RunAgent(rawData, enterpriseId, practiceId, out document, out error, null);
      }

      public void ProcessMessage(GaldaRelRosettaInterfaceAgent processor, string enterpriseId, string practiceId, string rawData, out string document, out string error, string requestParam)
      {
         document = string.Empty;

         this.m_Agents[(int)processor].RunAgent(rawData, enterpriseId, practiceId, out document, out error, requestParam);
      }

      /// <summary>
      /// Always routes to the partial-CCD agent and hands it the whole array of practice data with
      /// a row limit, returning one set of documents per call.
      /// </summary>
      public void GeneratePartialCCDs(string[][] practicesData, long rowsLimit, out string[][] documents)
      {
         documents = null;
         GaldaRelRosettaInterfaceAgent processorToUse = GaldaRelRosettaInterfaceAgent.PHRCCDPartial;  
         this.m_Agents[(int)processorToUse].RunAgent(practicesData, rowsLimit, out documents);
      }

      #region Set-up options in call to factory constructor

      // Options can be loaded from Galrano.GaldaRel.Interfaces.Options.config,
      // located in the folder of the executable.
      // Options of the section "Options/BASE" are passed to all listed agent types.
      // Options of the section "Options/<agent type>" overwrite the "BASE" options for that agent type.
      // Each option element holds the option name as its first attribute and the value as its second.

      /// <summary>
      /// Reads options for specific agent types from the external configuration file.
      /// </summary>
      /// <param name="agentTypes"></param>
      protected void AddOptionsFromConfig(params GaldaRelRosettaInterfaceAgent[] agentTypes)
      {
         // No agent types means nothing to do, so the config file is not even opened.
         if (agentTypes == null || agentTypes.Length == 0) return;

         string externalConfigFileName = Path.Combine(GetExecutableFolder(), "Galrano.GaldaRel.Interfaces.Options.config");

         // A missing file is normal and is only logged; the agents keep their built-in defaults.
         if (!File.Exists(externalConfigFileName))
         {
            Logger.Info(m_TxtLogger, String.Format("External cofiguration file {0} is not provided.", externalConfigFileName));
            return;
         }
         // Open extenal cofiguration file
         ExeConfigurationFileMap fileMap = new ExeConfigurationFileMap();
         fileMap.ExeConfigFilename = externalConfigFileName;
         // Opens the options file as if it were an executable's config file, so sections can be
         // read by name.
         Configuration externalConfig = ConfigurationManager.OpenMappedExeConfiguration(fileMap, ConfigurationUserLevel.None);

         // BASE is read once and copied into each agent's collection below, so one agent's
         // overrides never leak into another's.
         NameValueCollection baseOptions = GetOptionsFromConfig(externalConfig, "BASE");

         foreach (GaldaRelRosettaInterfaceAgent agentType in agentTypes)
         {
            // The dictionary indexer throws KeyNotFoundException for a type that was never added;
            // this check only skips an entry stored as null.
            if (m_Agents[(int)agentType] != null)
            {
               NameValueCollection agentOptions =
                  GetOptionsFromConfig(externalConfig, agentType.ToString(), baseOptions);

               // For example, with BASE holding A=1, B=2 and the IMHCDAAgent section holding B=3,
               // the CDA agent receives SetOption("A","1") and SetOption("B","3").
               foreach (string key in agentOptions.AllKeys)
               {
                  m_Agents[(int)agentType].SetOption(key, agentOptions[key]);
               }
            }
         }
      }

      /// <summary>
      /// Returns a new collection that starts as a copy of baseOptions, if given, with entries from
      /// section "Options/&lt;agentType&gt;" laid over it. A missing section returns just the copy.
      /// </summary>
      protected NameValueCollection GetOptionsFromConfig(Configuration config, string agentType, NameValueCollection baseOptions = null)
      {
         // Copying keeps the caller's BASE collection unchanged while this agent's values are
         // merged in.
         var res = baseOptions == null ? new NameValueCollection() : new NameValueCollection(baseOptions);

         string sectionName = String.Format("Options/{0}", agentType);
         // Returns null when the file does not declare this section, which leaves only the base
         // values.
         ConfigurationSection section = config.GetSection(sectionName);

         if (section != null)
         {
            try
            {
               // The raw XML is parsed by hand, so each option element can carry any element name,
               // with its name in the first attribute and its value in the second.
               string sectionXml = section.SectionInformation.GetRawXml();
               
               if (!string.IsNullOrEmpty(sectionXml))
               {
                  XmlDocument doc = new XmlDocument();
                  // No resolver means that no external DTDs or entities are fetched while the
                  // fragment is parsed.
                  doc.XmlResolver = null;
                  doc.LoadXml(sectionXml);
                  // The first child is the section element itself; its children are the option
                  // elements.
                  XmlNode root = doc.ChildNodes[0];

                  foreach (XmlNode child in root)
                  {
                     // Comment nodes are skipped because they have no attributes. An element with
                     // fewer than two attributes throws here, and the catch then keeps only the
                     // options read before it.
                     if (child.NodeType != XmlNodeType.Comment)
                     {
                        // Set replaces an existing key instead of adding a second value, which is
                        // how an agent section overrides BASE.
                        res.Set(child.Attributes[0].Value, child.Attributes[1].Value);
                     }
                  }
               }
            }
            catch (Exception ex)
            {
               ExceptionHandler.HandleException(ex, m_TxtLogger.logName);
            }
         }

         return res;
      }


      /// <summary>
      /// Sends one option to the agents stored under keys 3 and 5; the indexer throws
      /// KeyNotFoundException if LoadAssemblies has not added them.
      /// </summary>
      public void AddPHRStringOption(string optionName, string optionValue)
      {
         // PHR and PHR partial agents
         this.m_Agents[3].SetOption(optionName, optionValue);
         this.m_Agents[5].SetOption(optionName, optionValue);
      }

      #endregion Set-up options in call to factory constructor

      #region Required overrides

      /// <summary>
      /// Returns null so that the lease of the remote object is infinite.
      /// The object is released by calling Dispose, which disconnects it.
      /// </summary>
      /// <returns></returns>
      public override object InitializeLifetimeService()
      {
         return null; 
      }

      // Implements the recommended Dispose pattern.
      public void Dispose()
      {
         // Releases the logger and the remoting connection first, then asks the next blocking full
         // garbage collection to compact the large object heap once.
         Dispose(true);
         GCSettings.LargeObjectHeapCompactionMode = GCLargeObjectHeapCompactionMode.CompactOnce;
         // The finalizer is suppressed because everything it would do has already been done.
         GC.SuppressFinalize(this);
      }

      protected virtual void Dispose(bool disposing)
      {
         if (_disposed)
            return;

         // The logger and the remoting disconnect are touched only on the Dispose() path; the
         // finalizer must not use other managed objects that may already be finalized.
         if (disposing)
         {
            try
            {
               // Errors go to the event log because the text logger is what failed.
               if (this.m_TxtLogger != null) this.m_TxtLogger.Dispose();
               this.m_TxtLogger = null;
            }
            catch (Exception ex)
            {
               AddEventLog("Error disposing the logger in GaldaRelRosettaFactory.Dispose: " + RecursiveExceptionMessage(ex));
            }

            // Runs after the logger is gone, so its errors also go to the event log.
            Disconnect();
         }

         _disposed = true;
      }

      // This disconnects the object from other connections so it can be deleted right away
      private void Disconnect()
      {
         try
         {
            // Disconnect the server from the remote object.
            RemotingServices.Disconnect(this);
         }
         catch (Exception ex)
         {
            // Disconnect failures are recorded but never rethrown, so Dispose always finishes and
            // sets the disposed flag.
            AddEventLog("Error in GaldaRelRosettaFactory.Disconnect: " + RecursiveExceptionMessage(ex));
         }
      }


      #endregion Required overrides

   }
}
