/*
 * Supplies shared fixtures for the interface unit tests: constant test identities, agent settings
 * built either in memory or from the test config file, log setup and polling, and small stream,
 * string and reflection utilities. Agents from the config file go through InitConfigFile first,
 * which rewrites every agent's Database entry with encrypted credentials from DBInfo.Instance
 * before ConfigManager loads the file. The Set* and Setup* methods then overwrite keys in an
 * AgentInfo's Options so one test scenario's defaults can be laid over a base agent. Logging
 * shares one static logWriter: InitLog creates or restarts it, StopLog clears it, and the log
 * getters read agent activity back through reflection.
 */
namespace GalraNo.Interfaces.UnitTest
{
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Linq;
    using System.Net;
    using System.Net.Sockets;
    using GalraNo.Core;
    using GalraNo.Core.Configuration;
    using GalraNo.Core.Cryptography;
    using GalraNo.Core.Logging;
    using GalraNo.Core.Xml;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.DTL;
    using GalraNo.Interfaces.RosettaMgr;
    using IDOptions = GalraNo.Interfaces.RosettaMgr.IDOptions;
    using IDCollection = GalraNo.Interfaces.RosettaMgr.IDOptions.IDCollection;
    using IDItem = GalraNo.Interfaces.RosettaMgr.IDOptions.IDItem;

    /// <summary>
    /// Static helpers only; all state is held in static fields, so tests that run in the same
    /// process see the same writer, Random and option objects.
    /// </summary>
    public class Helpers
    {
        /// <summary>
        /// Includes the machine name so each test host reports under its own agent name.
        /// </summary>
        public static string agentName = Environment.MachineName + "_UnitTest agent";
        /// <summary>
        /// Relative path, so it resolves against the test run's working directory; InitConfigFile
        /// writes to this same file in place.
        /// </summary>
        public const string configFile = @"TestFiles\Rosetta.UnitTests.Config";
        /// <summary>
        /// Shared NGValue instances; many option setters below store these same objects under
        /// several keys instead of creating new ones.
        /// </summary>
        public static NGValue ngNo = new NGValue("No");
        public static NGValue ngYes = new NGValue("Yes");
        public const string ProviderLastName = "UnitTests";
        public const string ProviderFirstName = "Interfaces";
        public const string SecondProviderFirstName = "Interfaces2";
        public const string ProviderXRef = "Intrf_UnitTests_1234";
        public const string WorkflowProviderLastName = "WorkflowUnitTests";
        public const string WorkflowProviderFirstName = "WorkflowTask";
        public const string WorkflowProviderXRef = "Workflow_UnitTests_1234";
        public const string WorkflowTaskSubject = "Unit Test";
        public const string PersonXRef = "44357";
        public const string DocumentDescription = "DBHelpers 1";
        public const string MedicalRecordNumber = "8000011756X";
        public const int userId = 0;
        public const int PersonNbr = 9999999;
        /// <summary>
        /// Machine-specific value, e.g. host "DEV01" gives "ufo_DEV01", so parallel hosts do not
        /// share it.
        /// </summary>
        public static string LabUfoNum = string.Format("ufo_{0}", Environment.MachineName);
        /// <summary>
        /// Current writer used by InitLog and StopLog; null means no log has been opened by these
        /// helpers.
        /// </summary>
        public static LogWriter logWriter;
        public static readonly System.Guid TestLocation = new System.Guid("EA85F49A-7AB8-4C0C-BB61-701DA08CFF7F");

        /// <summary>
        /// Returns at most the last 13 characters of the machine name.
        /// </summary>
        public static string LastName
        {
            get
            {
                string machineName = System.Environment.MachineName;
                // Names of 13 characters or fewer are returned whole; e.g. "WORKSTATION-ABCDEF01"
                // (20 chars) starts at index 7 and gives "TION-ABCDEF01".
                return machineName.Substring(machineName.Length >= 13 ? machineName.Length - 13 : 0);
            }
        }

        /// <summary>
        /// Seeded from the tick count cast to int, which keeps only the low 32 bits; one shared
        /// instance serves all tests.
        /// </summary>
        public static Random Random = new Random((int)DateTime.Now.Ticks);

        /// <summary>
        /// Returns the first IPv4 address DNS lists for this host, or the loopback address when it
        /// lists none.
        /// </summary>
        public static string GetMachineIP()
        {
            // Check for IP address
            IPHostEntry host;
            host = Dns.GetHostEntry(Dns.GetHostName());
            foreach (IPAddress ip in host.AddressList)
            {
                // IPv6 entries are skipped; only InterNetwork (IPv4) addresses are returned.
                if (ip.AddressFamily == AddressFamily.InterNetwork)
                {
                    return ip.ToString();
                }
            }

            return "127.0.0.1";
        }

        /// <summary>
        /// Open the log file
        /// </summary>
        public static void InitLog()
        {
            // A writer already exists: logging is only restarted if it was stopped, and the old
            // file is neither deleted nor replaced.
            if (logWriter != null)
            {
                if (!Logger.Logging)
                {
                    Logger.StartLogging(logWriter);
                }

                return;
            }

            // Level flags are set before the writer starts, so the new writer starts with every
            // listed level switched off.
            SetLogLevel();

            var subFolderName = "InterfacesUnitTests";
            string filename = string.Format("{0}.log", subFolderName);
            // The file name has no folder, so a previous run's log in the working directory is
            // removed and each fresh InitLog starts a new file.
            if (File.Exists(filename))
            {
                File.Delete(filename);
            }

            logWriter = new TextLogWriter(subFolderName, filename);
            Logger.StartLogging(logWriter);
        }

        /// <summary>
        /// Sets each of Logger's level flags listed here to false; InitLog calls it only on the
        /// path that creates a new writer.
        /// </summary>
        public static void SetLogLevel()
        {
            Logger.LevelSettings.LogCritial = false;
            Logger.LevelSettings.LogError = false;
            Logger.LevelSettings.LogFatal = false;
            Logger.LevelSettings.LogInfo = false;
            Logger.LevelSettings.LogProtocol = false;
            Logger.LevelSettings.LogTrace = false;
            Logger.LevelSettings.LogWarning = false;
        }

        /// <summary>
        /// Clearing logWriter makes the next InitLog take the full path again, deleting the old
        /// file and creating a new writer.
        /// </summary>
        public static void StopLog()
        {
            if (logWriter != null)
            {
                Logger.StopLogging();
                logWriter = null;
            }
        }

        /// <summary>
        /// Polls logList until an entry with the given level whose message contains stringToFind
        /// appears, returning true on a match.
        /// </summary>
        public static bool WaitForLogMessage(System.Collections.ArrayList logList, LogLevel level, string stringToFind)
        {
            DateTime begin = DateTime.Now;
            // Busy loop with no sleep; it spins on the CPU until a match or timeout.
            while (true)
            {
                var waitTime = DateTime.Now - begin;
                // Compares the Seconds component of the elapsed TimeSpan, so the loop ends once
                // that component passes 10.
                if (waitTime.Seconds > 10)
                {
                    break;
                }

                // ToArray takes a snapshot, so entries added by another thread during the scan do
                // not break the foreach.
                foreach (LogEventArgs log in logList.ToArray())
                {
                    // IndexOf with a string argument is a culture-sensitive substring search;
                    // level must match exactly.
                    if ((log.msg.level == level) && (log.msg.msg.IndexOf(stringToFind) != -1))
                    {
                        return true;
                    }
                }
            }

            // Only the timeout path clears the list; after a match the entries stay for later
            // checks.
            logList.Clear();
            return false;
        }

        /// <summary>
        /// Get the method name of the caller
        /// </summary>
        /// <returns>Caller Method Name</returns>
        public static string GetCallerMethod()
        {
            // Frame 1 is the method that called GetCallerMethod, not this method itself.
            System.Diagnostics.StackFrame frame = new StackFrame(1, true);
            // Result has the form "TypeName.MethodName" using the reflected type's short name
            // without namespace.
            return frame.GetMethod().ReflectedType.Name + "." + frame.GetMethod().Name;
        }

        /// <summary>
        /// Shorthand for the Generic processing type.
        /// </summary>
        public static AgentInfo CreateTestAgentInfo()
        {
            return CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Generic);
        }

        /// <summary>
        /// Builds an inbound, Native-format agent in memory from DBInfo.Instance credentials with a
        /// null log writer, no config file involved.
        /// </summary>
        public static AgentInfo CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum processingType)
        {
            var info = new AgentInfo("UnitTest", "UnitTest", new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                AgentInfo.DirectionEnum.inbound, AgentInfo.DTLFormatEnum.Native, processingType);

            // Option values come from this class's constants, so tests that check practice or
            // external system rows rely on "0001" and "Orchard".
            info.Options["Practice_Id"] = new NGValue(practiceId);
            info.Options["Interface_User_Id"] = new NGValue(userId);
            info.Options["External_System_Name"] = new NGValue(externalSystemName);
            info.Options["Database_Query_Timeout"] = new NGValue("60");
            info.Options["Enable_Advanced_Audit"] = ngYes;
            info.Options["S_I_LRI_Compliant"] = ngNo;

            // define CODING_SYSTEM_STRINGS for i9-to-i10 translation in Mstr List Xref test
            var codingSystemStringsHash = new System.Collections.Hashtable();
            // Keys are coding system names and values the short codes they map to, e.g. "ICD10"
            // maps to "I10".
            codingSystemStringsHash.Add("ICD", "I9");
            codingSystemStringsHash.Add("ICD10", "I10");
            info.Options["CODING_SYSTEM_STRINGS"] = new NGValue(codingSystemStringsHash);

            // define the default ICD code system for tables without a coding system defined - So this agent short term acts like an I9 agent
            info.Options["Default_ICD_Code_System"] = new NGValue("ICD9");
            // Matching falls back to non-agent criteria here; SetupDefaultDemographicsImportMRN
            // turns this on for its tests.
            info.Options["Use_Agent_Patient_Matching_Criteria"] = ngNo;

            return info;
        }

        /// Create AgentInfo from an existing Rosetta Agent - 
        public static AgentInfo InitExistingAgent(string agentName)
        {
            DateTime dt = DateTime.Now;

            // Agent name and ticks, e.g. "Lab" with ticks 638000000000000000, give the log file
            // LogFiles\Lab_638000000000000000.txt.
            var logWriter = new TextLogWriter(string.Format("{0}_{1}", agentName, dt.Ticks.ToString()), string.Format(@"LogFiles\{0}_{1}.txt", agentName, dt.Ticks.ToString()));

            // Must run before Load so the agent read from the file carries the current encrypted
            // database credentials.
            InitConfigFile();
            ConfigManager cm = new ConfigManager(configFile);
            cm.Load();

            // agentName must match an agent defined in the config file.
            Agent agent = cm[agentName];
            // Enum.Parse is case-sensitive by default and throws ArgumentException when the config
            // string does not name a member of the enum.
            var direction = (AgentBehaviorInfo.DirectionEnum)Enum.Parse(typeof(AgentBehaviorInfo.DirectionEnum), agent.AgentType.Direction);
            var dtlFormat = (AgentBehaviorInfo.DTLFormatEnum)Enum.Parse(typeof(AgentBehaviorInfo.DTLFormatEnum), agent.AgentType.DtlFormat);
            var processingType = (AgentBehaviorInfo.ProcessingTypeEnum)Enum.Parse(typeof(AgentBehaviorInfo.ProcessingTypeEnum), agent.AgentType.ProcessingType);
            var info = new AgentInfo(agentName, agent.Information.AgentType, agent.Options, agent.Information.Database.DSN, agent.Information.Database.UserID, agent.Information.Database.Password, logWriter,
                cm.PatientMatches, direction, dtlFormat, processingType);
            // Overrides whatever Practice_Id the config file gave, so every agent built here uses
            // practiceId.
            info.Options["Practice_Id"] = new NGValue(practiceId);

            return info;
        }

        /// <summary>
        /// Just like above but no logging/logwriter
        ///  - done for web and windows app where the check setting called is not capable to set up the logger, but when setting up the logger
        /// in StartUp check setting is needed it also can stop the unit test from reading log 
        /// </summary>
        /// <param name="agentName"></param>
        /// <returns></returns>
        public static AgentInfo InitExistingAgentBW(string agentName)
        {
            var dt = DateTime.Now;

            InitConfigFile();
            ConfigManager cm = new ConfigManager(configFile);
            cm.Load();

            Agent agent = cm[agentName];
            var direction = (AgentBehaviorInfo.DirectionEnum)Enum.Parse(typeof(AgentBehaviorInfo.DirectionEnum), agent.AgentType.Direction);
            var dtlFormat = (AgentBehaviorInfo.DTLFormatEnum)Enum.Parse(typeof(AgentBehaviorInfo.DTLFormatEnum), agent.AgentType.DtlFormat);
            var processingType = (AgentBehaviorInfo.ProcessingTypeEnum)Enum.Parse(typeof(AgentBehaviorInfo.ProcessingTypeEnum), agent.AgentType.ProcessingType);

            // Passing null instead of a log writer is the only difference from InitExistingAgent.
            var info = new AgentInfo(agentName, agent.Information.AgentType, agent.Options, agent.Information.Database.DSN, agent.Information.Database.UserID, agent.Information.Database.Password, null,
                cm.PatientMatches, direction, dtlFormat, processingType);
            info.Options["Practice_Id"] = new NGValue(practiceId);

            return info;
        }

        /// <summary>
        /// Returns the raw config Agent so a test can change it before handing it to GetAgentInfo.
        /// </summary>
        public static Agent InitAndReturnExistingAgent(string agentName)
        {
            DateTime dt = DateTime.Now;

            // Creates a tick-named log writer that is not kept or returned.
            new TextLogWriter(string.Format("{0}_{1}", agentName, dt.Ticks.ToString()), string.Format(@"LogFiles\{0}_{1}.txt", agentName, dt.Ticks.ToString()));

            InitConfigFile();
            ConfigManager cm = new ConfigManager(configFile);
            cm.Load();

            Agent agent = cm[agentName];

            return agent;
        }

        /// <summary>
        /// Builds AgentInfo from an Agent already in hand; unlike InitExistingAgent it does not
        /// rewrite or load the config file, so changes the test made to agent survive.
        /// </summary>
        public static AgentInfo GetAgentInfo(Agent agent, string agentName)
        {
            DateTime dt = DateTime.Now;

            // Each call gets its own tick-named log file, as in InitExistingAgent.
            var logWriter = new TextLogWriter(string.Format("{0}_{1}", agentName, dt.Ticks.ToString()), string.Format(@"LogFiles\{0}_{1}.txt", agentName, dt.Ticks.ToString()));

            // PatientMatches passed below are read from this new ConfigManager, not from the
            // manager that produced agent.
            var cm = new ConfigManager(configFile);

            var direction = (AgentBehaviorInfo.DirectionEnum)Enum.Parse(typeof(AgentBehaviorInfo.DirectionEnum), agent.AgentType.Direction);
            var dtlFormat = (AgentBehaviorInfo.DTLFormatEnum)Enum.Parse(typeof(AgentBehaviorInfo.DTLFormatEnum), agent.AgentType.DtlFormat);
            var processingType = (AgentBehaviorInfo.ProcessingTypeEnum)Enum.Parse(typeof(AgentBehaviorInfo.ProcessingTypeEnum), agent.AgentType.ProcessingType);
            var info = new AgentInfo(agentName, agent.Information.AgentType, agent.Options, agent.Information.Database.DSN, agent.Information.Database.UserID, agent.Information.Database.Password, logWriter,
                cm.PatientMatches, direction, dtlFormat, processingType);
            info.Options["Practice_Id"] = new NGValue(practiceId);

            return info;
        }

        /// <summary>
        /// Rewrites the Database entry of every agent in the config file with a connection string
        /// built from DBInfo.Instance, then saves the file over itself.
        /// </summary>
        public static void InitConfigFile()
        {
            var dbInfo = DBInfo.Instance;

            EZDom doc = new EZDom();
            doc.Load(configFile);

            // Create Encrypted User and Pwd for Tests.
            var blowFish = new NGBlowFish();
            // Login and password are encrypted with separate keys; the Rosetta loader is expected
            // to decrypt them with the matching keys.
            var login = blowFish.EncryptString(dbInfo.Login, NGEncrypt.sNG_USER_KEY);
            var password = blowFish.EncryptString(dbInfo.Password, NGEncrypt.sNG_PASSWORD_KEY);

            // Selects the Database add node under each agent, so every agent in the file gets the
            // same connection string.
            var addNodes = doc.GetNodes("/configuration/rosettaSection/agents/agent/add[@key='Database']");
            for (var i = 0; i < addNodes.Count; i++)
            {
                var attr = addNodes[i].InnerNode.Attributes["value"];
                attr.Value =
                    $"DSN={dbInfo.DSN};UID={login};PWD={password};APP=Rosetta Application;WSID={Environment.MachineName};DATABASE={dbInfo.Database}";
            }

            // Overwrites configFile on disk, so later ConfigManager loads in the same run see the
            // rewritten entries.
            File.WriteAllText(configFile, doc.InnerXml);
        }

        /// <summary>
        /// Replaces each "&lt;NewGuid&gt;" token with its own freshly generated GUID; input without
        /// the token comes back unchanged.
        /// </summary>
        public static string InjectGuids(string input)
        {
            string nextGuid = @"<NewGuid>";
            int startIndex = 0;
            int currentIndex = startIndex;
            string newInput = string.Empty;
            // Searching from startIndex resumes just past the last token; e.g.
            // "a<NewGuid>b<NewGuid>" becomes "a" + guid1 + "b" + guid2.
            while ((currentIndex = input.IndexOf(nextGuid, startIndex)) != -1)
            {
                // Copies the literal text between the previous token and this one.
                newInput += input.Substring(startIndex, currentIndex - startIndex);
                newInput += Guid.NewGuid();
                startIndex = currentIndex + nextGuid.Length;
            }

            // Appends the tail after the last token; with no tokens this is the whole input.
            newInput += input.Substring(startIndex, input.Length - startIndex);

            return newInput;
        }

        /// <summary>
        /// Reads all of a stream's contents.
        /// </summary>
        /// <param name="stream">Input Stream</param>
        /// <returns>All bytes of the stream</returns>
        public static byte[] ReadToEnd(Stream stream)
        {
            // The stream must support seeking, since Position is read, reset to 0 and restored.
            long pos = stream.Position;
            stream.Position = 0;
            try
            {
                // Starts at 4096 bytes and doubles only when full and more data remains.
                byte[] buffer = new byte[4096];
                int totalBytesRead = 0;
                int bytesRead;

                // Each read fills only the unused part of the buffer, so data accumulates in
                // place.
                while ((bytesRead = stream.Read(buffer, totalBytesRead, buffer.Length - totalBytesRead)) > 0)
                {
                    totalBytesRead += bytesRead;

                    // A full buffer may mean end of stream, so one byte is probed before growing.
                    if (totalBytesRead == buffer.Length)
                    {
                        // E.g. 5000 bytes: after 4096 are read the probe gets byte 4097, the
                        // buffer grows to 8192 holding 4097, the next read adds 903 and the
                        // following read returns 0.
                        int nextByte = stream.ReadByte();
                        if (nextByte != -1)
                        {
                            byte[] temp = new byte[buffer.Length * 2];
                            Buffer.BlockCopy(buffer, 0, temp, 0, buffer.Length);
                            // The probed byte has already been consumed from the stream, so it is
                            // stored at the next free slot and counted.
                            Buffer.SetByte(temp, totalBytesRead, (byte)nextByte);
                            buffer = temp;
                            totalBytesRead++;
                        }
                    }
                }

                // When the data exactly fills the buffer (e.g. a 4096-byte stream) the buffer
                // itself is returned with no copy.
                byte[] final = buffer;
                if (buffer.Length != totalBytesRead)
                {
                    // Trims to the bytes actually read, e.g. 5000 out of an 8192 buffer.
                    final = new byte[totalBytesRead];
                    Buffer.BlockCopy(buffer, 0, final, 0, totalBytesRead);
                }

                return final;
            }
            finally
            {
                // Runs even if a read throws, so callers get their stream back at the position
                // they left it.
                stream.Position = pos;
            }
        }

        /// <summary>
        /// CountStringOccurrences - finds number of times a target is found in the string
        /// </summary>
        /// <param name="text">target text</param>
        /// <param name="pattern">string to find n times</param>
        /// <returns>number of times string is found in the target string</returns>
        public static int CountStringOccurrences(string text, string pattern)
        {
            // Loop through all instances of the string 'pattern'.
            int count = 0;
            int i = 0;
            // Matches do not overlap: the search resumes past the whole match, so "aaaa" with
            // pattern "aa" counts 2, not 3.
            while ((i = text.IndexOf(pattern, i)) != -1)
            {
                i += pattern.Length;
                count++;
            }

            return count;
        }

        #region Internal Methods

        /// <summary>
        /// Points code table and master list cross-references at the C32 external system.
        /// </summary>
        internal static void SetC32Options(AgentInfo agentInfo)
        {
            agentInfo.Options["Code_Tables_External_System_Name"] = new NGValue(ExternalSystem.C32.Name);
            agentInfo.Options["Mstr_lists_External_System_Name"] = new NGValue(ExternalSystem.C32.Name);
        }

        /// <summary>
        /// Same two options as SetC32Options but pointed at the Ccda external system.
        /// </summary>
        internal static void SetCcdaOptions(AgentInfo agentInfo)
        {
            agentInfo.Options["Code_Tables_External_System_Name"] = new NGValue(ExternalSystem.Ccda.Name);
            agentInfo.Options["Mstr_lists_External_System_Name"] = new NGValue(ExternalSystem.Ccda.Name);
        }

        #endregion

        /// <summary>
        /// Set primary match ID to EXTERNAL_PID.PATIENT_ID value for TCPOBX51 agents
        /// </summary>
        /// <param name="agentInfo">Info</param>
        public static void SetPrimaryMatchId(AgentInfo agentInfo)
        {
            // Builds the collection from the agent's current options, so the agent must already
            // hold at least one ID item.
            IDCollection options = new IDCollection(agentInfo.Options);
            IDItem IDItem = options[0];
            IDItem.PrimaryMatch = true;
            // The change only reaches the agent once the collection is serialized back into
            // IDSettings.
            agentInfo.Options["IDSettings"] = new NGValue(options.SerializeThis());
        }

        /// <summary>
        /// These values are written into agent options by several helpers above and below; tests
        /// that check stored rows depend on them staying in sync.
        /// </summary>
        public const string externalSystemName = "Orchard";
        public const string externalSystemId = "2210";
        public const string enterpriseId = "00001";
        public const string practiceId = "0001";

        /// <summary>
        /// This method is to be called by MU2 DTLs that came in without a HDR Agent
        /// </summary>
        /// <param name="agentInfo">Agent Info Object</param>
        /// <returns>AgentInfo with populated options used by MU2 Lab Results DTLs</returns>
        public static AgentInfo SetupDefaultMU2LabResultOptions(AgentInfo agentInfo)
        {
            agentInfo.Options["Use_Simple_Workflow_Notify"] = ngYes; // to turn it off
            agentInfo.Options["Update_Order_Creator_Workflow"] = ngNo; // to turn it off
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = ngYes;
            agentInfo.Options["Update_Workflow_Group"] = ngYes;
            agentInfo.Options["RosettaHoldingTankUserToNotify"] = new NGValue("13");
            agentInfo.Options["Update_Order_Template"] = ngYes;

            agentInfo.Options["Executed_By_RHT"] = ngNo;
            // Set to "0000" rather than a real time; the inline note marks it as required.
            agentInfo.Options["Results_Received_Date_Time"] = new NGValue("0000"); // it's a must
            agentInfo.Options["Treat_Blank_Result_Flags_as_Normal_Task_Priority"] = ngYes;

            agentInfo.Options["S_I_LRI_Compliant"] = ngYes; // must be on
            agentInfo.Options["Time_Zone"] = new NGValue("Eastern Standard Time");
            agentInfo.Options["Process_TimeZone_Offset"] = ngYes;
            agentInfo.Options["Keep_Micro_Results_Sequence"] = ngYes;
            agentInfo.Options["Store_Blank_Obx"] = ngYes;
            agentInfo.Options["Auto_Generate_Lab_Order"] = ngYes;
            // Order number handling: OBR and ORC placer numbers and the ORC filler number are
            // ignored, OBR filler is taken as the external number, and ORC-4 maps to the GalraNo
            // order number.
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");

            return agentInfo;
        }

        /// <summary>
        /// Lab test settings like SetupDefaultMU2LabResultOptions, but with cross-references off,
        /// Labcorp as ID source, and test-level order number options.
        /// </summary>
        public static void SetAgentOptionToIdentifyLabTest(AgentInfo agentInfo)
        {
            agentInfo.Options["Use_Simple_Workflow_Notify"] = ngYes; // to turn it off
            agentInfo.Options["Update_Order_Creator_Workflow"] = ngNo; // to turn it off
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = ngYes;
            agentInfo.Options["Use_Mstr_List_Xref"] = ngNo;
            agentInfo.Options["Use_Code_Xref"] = ngNo;
            agentInfo.Options["Update_Workflow_Group"] = ngYes;
            agentInfo.Options["RosettaHoldingTankUserToNotify"] = new NGValue("13");
            agentInfo.Options["Update_Order_Template"] = ngYes;

            agentInfo.Options["Executed_By_RHT"] = ngNo;
            agentInfo.Options["Results_Received_Date_Time"] = new NGValue("0000");
            agentInfo.Options["Treat_Blank_Result_Flags_as_Normal_Task_Priority"] = ngYes;

            agentInfo.Options["Provider_ID_Option"] = new NGValue("External Provider ID");
            // An empty list means no descriptions are ignored.
            agentInfo.Options["Ignore_Descriptions"] = new NGValue(new System.Collections.ArrayList());
            agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("Labcorp");
            agentInfo.Options["Auto_Generate_Lab_Order"] = ngYes;
            agentInfo.Options["Auto_Generate_Lab_Order_Test"] = ngYes;
            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = ngNo;
            agentInfo.Options["Set_Ordered_Elsewhere_Ind"] = new NGValue("WhenOrderingProviderNotFound");
            agentInfo.Options["Keep_Old_Code_Desc_Processing"] = ngNo;
            agentInfo.Options["Order_Completed_Value"] = new NGValue("CM");

            // One list instance is stored under both option keys below, so a change to one affects
            // the other.
            var msgFields = new System.Collections.ArrayList { "PV1-7", "OBR-16", "ORC-12" };
            agentInfo.Options["Provider_To_Notify_Fields"] = new NGValue(msgFields);
            agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(msgFields);

            agentInfo.Options["Do_Process_DSP"] = ngNo;

            agentInfo.Options["S_I_LRI_Compliant"] = ngYes; // must be on
            agentInfo.Options["Time_Zone"] = new NGValue("Eastern Standard Time");
            agentInfo.Options["Process_TimeZone_Offset"] = ngYes;
            agentInfo.Options["Keep_Micro_Results_Sequence"] = ngYes;
            agentInfo.Options["Store_Blank_Obx"] = ngYes;
            agentInfo.Options["Auto_Generate_Lab_Order"] = ngYes;
            // Unlike the MU2 defaults, the OBR numbers map to test numbers and the ORC filler
            // number is kept as the external order number.
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("GalraNoTestNumber");
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("ExternalTestNumber");
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
            agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");
        }

        /// <summary>
        /// Configures demographics import that matches patients on the Orchard patient ID and
        /// creates the patient when none matches.
        /// </summary>
        public static void SetupDefaultDemographicsImportMRN(AgentInfo agentInfo)
        {
            // the next line is a must have for tests up and down in this class
            agentInfo.Options["Interface_User_Id"] = new NGValue(userId);
            agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue(externalSystemName);
            agentInfo.Options["Code_Tables_External_System_Name"] = new NGValue(externalSystemName);
            agentInfo.Options["Mstr_lists_External_System_Name"] = new NGValue(externalSystemName);
            agentInfo.Options["External_System_To_Xref_Encounter_Id"] = new NGValue(externalSystemName);
            agentInfo.Options["External_System_Name"] = new NGValue(externalSystemName);
            agentInfo.Options["Practice_Options"] = new NGValue("DefaultPractice");
            agentInfo.Options["CREATE_PATIENT_FOR_DEMOGRAPHICS"] = ngYes;
            // Clears IDSettings first so the collection built next starts empty and the two items
            // added become indexes 0 and 1.
            agentInfo.Options["IDSettings"] = new NGValue();
            IDCollection idOptions = new IDCollection(agentInfo.Options);
            idOptions.Add(new IDItem(IDOptions.IDType.PatientId));
            idOptions.Add(new IDItem(IDOptions.IDType.MedicalRecordNumber));
            IDOptions.IDCollection options = idOptions;
            // Item 0 (patient ID) is the primary match against Orchard; item 1 (MRN) is saved but
            // not matched.
            options[0].Match = true;
            options[0].PrimaryMatch = true;
            options[0].ExtSystem = externalSystemName;
            options[0].SecondaryMatch = false;
            options[0].Save = true;
            options[1].Match = false;
            options[1].PrimaryMatch = false;
            options[1].SecondaryMatch = false;
            options[1].Save = true;
            // Only the serialized collection stored here is seen by the agent; the edits above
            // change the local collection only.
            agentInfo.Options["IDSettings"] = new NGValue(options.SerializeThis());

            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = ngNo;
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = ngYes;
            // One list entry holding three comma-separated field names, not three separate
            // entries.
            var patientMatchingCriteria = new System.Collections.ArrayList() { "last_name, first_name, date_of_birth" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(patientMatchingCriteria);
        }
        /// <summary>
        /// Sets query-side options for immunization tests, including HL7 2.5.1, at most 3 responses
        /// and a segment list for RSP^K11 replies.
        /// </summary>
        public static void SetUpDefaultOptionForImmunizationQueryTest(AgentInfo agentInfo)
        {
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = ngYes;
            agentInfo.Options["Max_Query_Responses"] = new NGValue("3");
            agentInfo.Options["Interface_User_Id"] = new NGValue(userId);
            agentInfo.Options["External_System_Name"] = new NGValue(externalSystemName);
            agentInfo.Options["Practice_Options"] = new NGValue("DefaultPractice");
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = new NGValue("ExternalImmunizationNumber");
            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = new NGValue("IgnoreImmunizationNumber");
            agentInfo.Options["HL7_Version"] = new NGValue("2.5.1");
            agentInfo.Options["HL7_Phone_Format"] = new NGValue("2.5");
            agentInfo.Options["Practice_Id"] = new NGValue(practiceId);
            // Segment names used as the RSPK11 filter, stored exactly as written including the
            // leading bracket on the first entry.
            var rspk11Filters = new System.Collections.ArrayList { "[MSH", "MSA", "ERR", "QAK", "QPD", "PID", "ORC", "RXA", "OBX", "IN1", "NK1", "PD1", "PV1", "RXR" };
            agentInfo.Options["RSPK11"] = new NGValue(rspk11Filters);
            agentInfo.Options["Sending_Facility"] = new NGValue("9000N03");
            agentInfo.Options["Use_Code_Xref"] = ngYes;
            // Reset to empty so the two items added below sit at indexes 0 and 1, as in
            // SetupDefaultDemographicsImportMRN.
            agentInfo.Options["IDSettings"] = new NGValue();

            IDCollection idOptions = new IDCollection(agentInfo.Options);
            idOptions.Add(new IDItem(IDOptions.IDType.PatientId));
            idOptions.Add(new IDItem(IDOptions.IDType.MedicalRecordNumber));
            idOptions[0].Match = true;
            idOptions[0].PrimaryMatch = true;
            idOptions[0].SecondaryMatch = false;
            idOptions[0].Save = true;

            idOptions[0].ExtSystem = externalSystemName;
            // Extends the patient ID item with an assigning authority "LR" and PID3 as where the
            // ID is read in the message.
            idOptions[0].AuthorityID = "LR";
            idOptions[0].MsgLocation = "PID3";

            idOptions[1].Match = false;
            idOptions[1].PrimaryMatch = false;
            idOptions[1].SecondaryMatch = false;
            idOptions[1].Save = true;
            agentInfo.Options["IDSettings"] = new NGValue(idOptions.SerializeThis());

        }

        #region Agent Log Getters

        /// <summary>
        /// Builds a readable dump of the agent's activity: error entries first, then the full log,
        /// with DBLayer messages removed from both.
        /// </summary>
        public static string GetLogEntriesSummary(AgentInfo agentInfo)
        {
            // Reads the non-public activityList field by reflection; the cast gives null if the
            // field holds another type, and the foreach then throws.
            var activity = GetInstanceField(typeof(AgentActivity), agentInfo.Activity, "activityList") as System.Collections.Generic.List<ActivityEntry>;
            var logEntries = new System.Collections.Generic.List<LogEntryAgentTest>();
            foreach (ActivityEntry entry in activity)
            {
                // Fields are looked up on LogEntry, so each activity entry must be a LogEntry or
                // derive from it.
                var logLevel = GetInstanceField(typeof(LogEntry), entry, "logLevel");
                var dateTime = GetInstanceField(typeof(LogEntry), entry, "dateTime");
                var message = GetInstanceField(typeof(LogEntry), entry, "message") as string;

                // The stored level value is converted by name into LogLevel through ConvertToThis.
                logEntries.Add(new LogEntryAgentTest { DateTime = (System.DateTime)dateTime, LogLevel = ConvertToThis<LogLevel>(logLevel), Message = message });
            }

            // Drops messages containing "DBLayer" before both the error summary and the full log
            // are built.
            logEntries = logEntries.Where(i => !i.Message.Contains("DBLayer")).ToList();
            var errorsOnly = logEntries.Where(i => i.LogLevel == LogLevel.Error).ToList();
            var summaryMessage = string.Empty;
            if (errorsOnly.Count == 0)
            {
                summaryMessage = "No errors.";
            }
            else
            {
                summaryMessage = string.Join(Environment.NewLine, errorsOnly.ToArray().Select(i => i.ToString()));
            }
            // E.g. with no errors: "Agent Log - No errors." followed by two newlines, then "Full
            // Log: " and one entry per line.
            return string.Format("Agent Log - {0}{1}{1}Full Log: {2}", summaryMessage, Environment.NewLine, string.Join(Environment.NewLine, logEntries.Select(i => i.ToString())));
        }

        /// <summary>
        /// Reads a field of any visibility, instance or static; if no field has that name GetField
        /// returns null and GetValue throws.
        /// </summary>
        internal static object GetInstanceField(System.Type type, object instance, string fieldName)
        {
            System.Reflection.BindingFlags bindFlags = System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic;
            System.Reflection.FieldInfo field = type.GetField(fieldName, bindFlags);
            return field.GetValue(instance);
        }

        /// <summary>
        /// Parses o's string form as a member of T, so a value from another enum converts when the
        /// member names match, e.g. one whose ToString is "Error" gives LogLevel.Error.
        /// </summary>
        internal static T ConvertToThis<T>(object o)
        {
            // T must be an enum type; Enum.Parse throws for a name that is not a member, and o
            // being null throws on ToString.
            T converted = (T)Enum.Parse(typeof(T), o.ToString());
            return converted;
        }

        #endregion
    }
}
