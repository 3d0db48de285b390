/*
 * Helpers shared by the DTL tests for building parsed HL7 messages and bare iREMs. Both message
 * builders first fill test placeholders through InjectHl7Fields, then parse with Symphonia using a
 * pcf definition file. SetupIRem only sets the header purpose.
 */
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;
using System;
using Dravonix.Symphonia3;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    public class Util
    {
        public static IMessageElement MakeHL7Message(string message, AgentInfo agentInfo)
        {
            message = InjectHl7Fields(message);
            // HL7v25.pcf supplies the message definitions Symphonia parses against.
            Symphonia symphonia = new Symphonia(agentInfo, "HL7v25.pcf");
            IMessageElement hl7Root = symphonia.SymphoniaFactory.Parse(message);
            return hl7Root;
        }

        public static IMessageElement MakeLabHL7Message(string message, AgentInfo agentInfo)
        {
            message = InjectHl7Fields(message);

            string pcfFileName = "LabHL7v25.pcf";
            // The agent's S_I_LRI_Compliant option picks the definition file, so callers set it
            // first. When it reads as true, LabHL7vMU2.pcf replaces the default.
            if (agentInfo.Options["S_I_LRI_Compliant"].GetBoolean())                
                pcfFileName = "LabHL7vMU2.pcf";

            Symphonia symphonia = new Symphonia(agentInfo, pcfFileName);
            IMessageElement hl7Root = symphonia.SymphoniaFactory.Parse(message);
            return hl7Root;
        }

        /// <summary>
        /// Replaces placeholders with additional test data.
        /// </summary>
        public static string InjectHl7Fields(string message)
        {
            // Each placeholder is replaced wherever it appears. For example, "<DOB>" becomes
            // "19500101". <TransactionID> receives the same last name as <LastName>.
            message = message.Replace("<LastName>", Helpers.LastName);
            message = message.Replace("<DOB>", "19500101");
            message = message.Replace("<EncounterDate>", "200701011000");
            message = message.Replace("<Provider>", HL7MessageLibrary.Provider);
            message = message.Replace("<TransactionID>", Helpers.LastName);

            // GUID placeholders are filled last, after the fixed values above.
            message = Helpers.InjectGuids(message);
            return message;
        }

        public static EZiREM SetupIRem(AgentInfo agentInfo, Common.Purpose purpose)
        {
            EZiREM iREM = new EZiREM(agentInfo);
            // Uses the relative path "header/purpose", where the other fixtures write
            // "/iREM/header/purpose".
            iREM.SetNodeValue("header/purpose", purpose.ToString());
            return iREM;
        }
    }
}
