/*
 * Checks AgentFactory in two ways. One test builds an agent for every agent type listed in the
 * Options.xml resource embedded in the GalraNo.Interfaces.RosettaMgr assembly. Three tests pass
 * names the factory cannot resolve and expect it to throw. Each AgentInfo is built from the option
 * set made by CreateAgentOptions, together with the database credentials from DBInfo. Agent types
 * named in GetAgentsToSkipList are passed over before any AgentInfo is made for them.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using GalraNo.Core.Configuration;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest
{
	[TestFixture]
    public class TestAgentFactory
	{
		[Test]
		public void ShouldCreateAgentsDefinedInOptionsXml()
		{
		    // The skip list is built once and checked for each agent node through List.Contains,
		    // which matches the type text exactly and case-sensitively.
		    List<string> agentsToSkip = GetAgentsToSkipList();

			// ReflectionOnlyLoad locates the assembly by name without executing its code. A null
			// stream here would mean no manifest resource has that exact name.
			Stream optionsXml = Assembly.ReflectionOnlyLoad("GalraNo.Interfaces.RosettaMgr").GetManifestResourceStream("GalraNo.Interfaces.RosettaMgr.Options.xml");
			Assert.IsNotNull(optionsXml);

			// The whole resource is read into one string and then parsed by EZDom.
			StreamReader reader = new StreamReader(optionsXml);
			EZDom optionsDoc = new EZDom();
			optionsDoc.LoadXml(reader.ReadToEnd());

			// The XPath matches agent elements under an agents element at any depth. Finding none
			// fails the test, so the loop cannot pass without checking anything.
			var agentNodes = optionsDoc.SelectNodes("//agents/agent");
			Assert.IsNotNull(agentNodes);
			Assert.AreNotEqual(0, agentNodes.Count);

			for (int i = 0; i < agentNodes.Count; i++)
			{
			    var agentNode = agentNodes[i];
			    // The text of the child type element is used both as the skip-list key and as the
			    // agent type given to AgentInfo.
			    string agentType = agentNode.SelectSingleNode("type").InnerText;

                if (agentsToSkip.Contains(agentType))
                {
                    Trace.WriteLine(string.Format("TestAgentFactory: Skipping creation of agent type {0} defined by options.xml", agentType));
                    continue;
                }
                    

				// An empty type element fails the test here.
				Assert.IsTrue(!string.IsNullOrEmpty(agentType));

		        SubClassAgentOptions agentOptions = CreateAgentOptions();

				// The name gets a "_UnitTest" suffix while the type is passed unchanged, because
				// the type is what AgentFactory resolves. Every agent is built as an import,
				// file-format, batch agent.
				var agentInfo = new AgentInfo(agentType + "_UnitTest", agentType, agentOptions,
						   DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password,
						   AgentBehaviorInfo.DirectionEnum.Import, AgentBehaviorInfo.DTLFormatEnum.File, AgentBehaviorInfo.ProcessingTypeEnum.Batch);
				Assert.IsNotNull(agentInfo);

				// Passing means only that the factory returned a non-null agent without throwing;
				// the agent is not run afterward.
				IBusinessLogicLayer agent = AgentFactory.CreateAgent(agentInfo);
				Assert.IsNotNull(agent);
			}
		}

		/// <summary>
		/// With ExpectedException, the test passes only when the call throws the expected exception
		/// type; returning normally fails it.
		/// </summary>
		[Test, ExpectedException(typeof(Exception))]
		public void ThrowsForInvalidAgent()
		{
			// The type text names no agent the factory knows, so CreateAgent is expected to throw.
			AgentInfo agentInfo = new AgentInfo("ThrowsForInvalidAgent", "007 SECRET AGENT", CreateAgentOptions(),
								  DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password,
								  AgentBehaviorInfo.DirectionEnum.Import, AgentBehaviorInfo.DTLFormatEnum.File, AgentBehaviorInfo.ProcessingTypeEnum.Batch);

			AgentFactory.CreateAgent(agentInfo);
		}

		[Test, ExpectedException(typeof(Exception))]
		public void ThrowsForInvalidDTLFormatType()
		{
			// A ServerFileProvider built from this AgentInfo is passed as the transport, leaving
			// the provider name as the only argument CreateFormatting cannot resolve.
			AgentInfo agentInfo = new AgentInfo("ThrowsForInvalidDTLFormatType", "ThrowsForInvalidDTLFormatType", CreateAgentOptions(),
								  DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password,
								  AgentBehaviorInfo.DirectionEnum.Import, AgentBehaviorInfo.DTLFormatEnum.File, AgentBehaviorInfo.ProcessingTypeEnum.Batch);
			ITransportProvider transportStub = new ServerFileProvider(agentInfo);

			// "An.Invalid.Provider" names no formatting provider the factory knows, so this call
			// is expected to throw.
			AgentFactory.CreateFormatting("An.Invalid.Provider", transportStub, agentInfo);
		}

		[Test, ExpectedException(typeof(Exception))]
		public void ThrowsForInvalidExportAgent()
		{
			// Same pattern for CreateExportAgent: an unknown export agent type, with null passed
			// for the two further arguments, is expected to throw.
			AgentInfo agentInfo = new AgentInfo("ThrowsForInvalidExportAgent", "007 SECRET EXPORT AGENT", CreateAgentOptions(),
								  DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password,
								  AgentBehaviorInfo.DirectionEnum.Import, AgentBehaviorInfo.DTLFormatEnum.File, AgentBehaviorInfo.ProcessingTypeEnum.Batch);

			AgentFactory.CreateExportAgent(agentInfo, null, null);
		}

		/// <summary>
		/// Builds the one option set used for every agent these tests create. It therefore mixes
		/// keys for TCP and file transport, HL7 message headers, web service, certificate,
		/// cross-reference and database settings. Each call returns a new instance, so no two
		/// agents share one options object.
		/// </summary>
		private static SubClassAgentOptions CreateAgentOptions()
		{
			SubClassAgentOptions agentOptions = new SubClassAgentOptions();

			// TCP_Port, Connection_timeout, Last_Exp_File_Num and Exp_Thread_Sleep_Time are stored
			// as ints. Database_Query_Timeout is stored as the string "60", so an agent reading a
			// key gets whichever type is set here.
			agentOptions["Server_Address"] = "127.0.0.1";
			agentOptions["TCP_Port"] = 8080;
			agentOptions["Connection_timeout"] = 10000;
			agentOptions["Output"] = "Output";
			agentOptions["Data_File_Extension"] = "dat";
			agentOptions["Data_File_Prefix"] = "pre";
			agentOptions["Use_CR_LF_AS_SEG_Delimiter"] = "No";
			agentOptions["Last_Exp_File_Num"] = 1;
			agentOptions["Input"] = "Input";
			agentOptions["Archive"] = "Archive";
			agentOptions["Url"] = "http://localhost";
			agentOptions["CertificatePath"] = string.Empty;
			agentOptions["CertificateStorePassword"] = string.Empty;
			agentOptions["CDPHProgramEnvironment"] = "T";
			agentOptions["CDPHAction"] = "SEND";
			agentOptions["Media_Root"] = @"C:\Temp";
			agentOptions["DefaultStyleSheetURI"] = @"C:\NGDev\CCD.xsl";
			agentOptions["UserID"] = "0";
			agentOptions["Password"] = "password";
			// WebServiceProvider holds a new, empty Hashtable rather than a string.
			agentOptions["WebServiceProvider"] = new System.Collections.Hashtable();
			agentOptions["Exp_Thread_Sleep_Time"] = 3000;
			agentOptions["External_System_Name"] = "Orchard";
			agentOptions["External_System_Name_To_Xref_Patient_Id"] = string.Empty;
			agentOptions["External_System_To_Xref_Encounter_Id"] = string.Empty;
			agentOptions["Use_Ext_Id_From_System"] = string.Empty;
			agentOptions["Use_HL7_Batch_Protocol"] = "No";
			agentOptions["Practice_Id"] = "0001";
			agentOptions["Processing_Id"] = "T";
			agentOptions["Sending_Application"] = "SendingApplication";
			agentOptions["Sending_Facility"] = "SendingFacility";
			agentOptions["Receiving_Application"] = "ReceivingApplication";
			agentOptions["Receiving_Facility"] = "ReceivingFacility";
			// Document_Format, Code_Tables_External_System_Name and
			// Mstr_lists_External_System_Name all get the same value, "C32".
			agentOptions["Document_Format"] = "C32";
            agentOptions["PixQueryUri"] = "http://localhost";
		    agentOptions["IdentityKey"] = "testIdentityKey";
		    agentOptions["FacilityId"] = "testFacilityId";
            agentOptions["Database_Query_Timeout"] = "60";
		    agentOptions["Code_Tables_External_System_Name"] = "C32";
            agentOptions["Mstr_lists_External_System_Name"] = "C32";
            agentOptions["S_I_LRI_Compliant"] = "No";
            agentOptions["Keep_Alive_Timer"] = string.Empty;

			return agentOptions;
		}

        /// <summary>
        /// Returns agent types from Options.xml that the creation test passes over. An entry must
        /// match the text of the type element exactly to take effect. A listed name that does not
        /// appear in Options.xml changes nothing.
        /// </summary>
        private static List<string> GetAgentsToSkipList()
        {
            //Skipping webservices CAL Agents as they throw exceptions if initialized out of webservice context.
            List<string> agentsToSkip = new List<string>
                                            {
                                                 // skipping these because they cant be tested without a config file for the console host corporate settings
                                                "QRDA Export Webservice",
                                                "CCR Export Webservice",
                                                "CCR Import Webservice",
                                                ".Net CHS CCR Import Webservice",
                                                ".Net CHS CCR Export Webservice",
                                                ".Net CHS HIE Receive PIX Query Agent",
                                                ".Net CHS HL7 PDQ supplier Agent",
                                                ".Net HL7 Document Export Webservice",
                                                ".Net CHS HL7 Document Export Webservice",
                                                "CCD Export Webservice",
                                                "Document Export IHE",
                                                ".Net CHS HL7 Lab Import Webservice",
                                                "Document TCP/IP Import Agent",
                                                "Hosted Interfaces Document TCP/IP Import Agent",
                                                ".Net CHS HL7 Document Import Webservice",
                                                ".Net CHS HL7 Demographics Export Webservice",
                                                ".Net CHS HL7 Demographics Import Webservice",
                                                ".Net HL7 Demographics Import Webservice",
                                                ".Net CHS Immunization Import Webservice",
                                                "Immunization TCP/IP Import Agent",
                                                ".Net CHS Medication Import Webservice",
                                                ".Net CHS Problems and Procedures Import Webservice",
                                                "EPM Task File Import Agent",
                                                "Everest Charge File Import Agent",
                                                "NewStork Charge File Import Agent",
                                                "Pathology HBOC File Import Agent",
                                                "Pathology CoPath File Import Agent",
                                                "KoKo PFT File Import Agent",
                                                "MeldeLio Charge File Import Agent",
                                                "MeldeLio Demo File Import Agent",
                                                "HL7 MPI Query TCP/IP Import Agent",
                                                "DorbeNia File Import Agent",
                                                "IMF File Import Agent",
                                                "Sollero ADT Import Agent",
                                                "Sollero IDX Export Agent",
                                                "Sollero Insurance Import Agent",
                                                "Sollero Document Import Agent",
                                                "Sollero Document TCP/IP Import Agent",
                                                "Sollero Document File Import Agent",
                                                "GroupCast TCP/IP Export Agent",
                                                "GroupCast File Export Agent",
                                                "EPM Document TCP/IP Import Agent",
                                                "EPM Document File Import Agent",
                                                "HL7 Template File Import Agent",
                                                "HL7 Template TCP/IP Import Agent",
                                                "CDA Template File Import Agent",
                                                "Problems and Procedures TCP/IP Import Agent",
                                                "Problems and Procedures File Import Agent",
                                                "Dictaphone Marker TCP/IP Export Agent",
                                                "Dictaphone Marker File Export Agent",
                                                "Clean Directory Agent",
                                                "Ack TCP/IP Import Agent",
                                                "Ack File Import Agent",
                                                "EHR Workflow Task TCP/IP Import Agent",
                                                "EHR Workflow Task File Import Agent",
                                                "Task Import EDXL Web Service",
                                                "CHS IHE Patient Feed",

                                                 // these agents are designed to run only from the Rosetta service
                                                "HL7 GalneRix Data Import File",
                                                "HL7 GalneRix Data Import TCP/IP",
                                                "XACML Xds Export",
                                                ".Net CHS HL7 Lab Export Webservice",
                                                ".Net CHS HL7 LabCorp Lab Export Webservice",
                                                ".Net CHS HL7 Quest Lab Export Webservice",
                                                "Demographics HL7 V3 Export Agent",
                                                "Cyvimex Demographics Import Agent",
                                                "CCD Document IREM Import",
                                                "Demographics IREM Query",
                                            };
            // A new list is built on each call, so changes a caller makes to it do not carry over
            // to the next call.
            return agentsToSkip;
        }
	}
}
