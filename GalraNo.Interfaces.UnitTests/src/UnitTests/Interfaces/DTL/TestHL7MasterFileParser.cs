/*
 * Unit tests for HL7MasterFileParser. Each test builds an HL7 master file notification from inline
 * text, turns it into a message element with Util.MakeHL7Message, prepares a listener-purpose
 * iREM, runs Parse, and then reads the records the parser wrote under /iREM/masterFiles. SetUp
 * gives every test a fresh agent info and parser, and TearDown disposes the agent info. Tests that
 * depend on agent options set them on agentInfo before Parse runs. Each test covers one master
 * file type, named in the MFI segment, and checks a single record mapped from that type's segment.
 */
#region System Namespaces

using System;

#endregion

#region 3rd Party Namespaces

using NUnit.Framework;
using Dravonix.Symphonia3;

#endregion

#region GalraNo Namespaces

using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
	[TestFixture]
	public class TestHl7MasterFileParser
	{
		private HL7MasterFileParser masterFileParser;

		/// <summary>
		/// Every test replaces this with the instance from Util.SetupIRem, so the one built in
		/// SetUp is only a starting value.
		/// </summary>
		private EZiREM iREM;

		/// <summary>
		/// Owned by the fixture: created in SetUp for each test and disposed in TearDown.
		/// </summary>
		private AgentInfo agentInfo;
		#region SetUp and TearDown

		[SetUp]
		public void SetUp()
		{
			agentInfo = Helpers.CreateTestAgentInfo();
			masterFileParser = new HL7MasterFileParser(agentInfo);
			iREM = new EZiREM(agentInfo);
		}

		[TearDown]
		public void TearDown()
		{
			// TearDown sets the field to null after disposing it. If a later SetUp throws before
			// assigning a new one, this check stops the old, already disposed object from being
			// disposed a second time.
			if(agentInfo == null)
			{
				return;
			}
			agentInfo.Dispose();
			agentInfo = null;
		}
		#endregion

		[Test]
		public void TestPopulateProvider()
		{
			// The STF segment carries the provider's ID, name, type and contact data. PRA adds the
			// practice, the specialties and the identifiers. In MFE-4, \S\ is the HL7 escape for a
			// component separator inside a field.
			string hl7Msg = Util.InjectHl7Fields(@"
MSH|^~\&|GalraNoEPM||||20030304133349||MFN^M02|1|P|2.3|||AL|AL
MFI|STF||UPD|||NE
MFE|MAC|1||PH005M2N1GBZ\S\Sampleton MD, Jordan Z
STF|1|PH005M2N1G|Sampleton^Jordan^Z|P~O~P||||||2155550100^^PH^^^^^124~2155550101^^FX|100 Sample Road^^Springfield^PA^18900||||test@mail.example
PRA||^Test Practice|||1~2|123^DEFAULTTAXID~222334456^ssn
");
			
			// These options shape the expected values: the ID choice makes STF-2 the npi, and the
			// specialty cross-reference applies to the PRA specialty codes.
			agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
			agentInfo.Options["HL7_Phone_Format"] = new NGValue("2.5");
			agentInfo.Options["Use_Specialty_Xref"] = new NGValue("Yes");
			
			IMessageElement message = Util.MakeHL7Message(hl7Msg, agentInfo);
			iREM =Util.SetupIRem(agentInfo, Purpose.Listener);

			masterFileParser.Parse(message, iREM);

			EZNodeList nodes = iREM.GetNodes("/iREM/masterFiles/providers/provider");

			// One STF/PRA pair must produce exactly one provider node.
			Assert.That(1, Is.EqualTo(nodes.Count));
			Assert.That("PH005M2N1G", Is.EqualTo(nodes[0].GetNGValue("npi").ToString()));
			// STF-3 is split by component into last^first^middle name, here Sampleton, Jordan and
			// Z.
			Assert.That("Sampleton", Is.EqualTo(nodes[0].GetNGValue("name/lastName").ToString()));
			Assert.That("Jordan", Is.EqualTo(nodes[0].GetNGValue("name/firstName").ToString()));
			Assert.That("Z", Is.EqualTo(nodes[0].GetNGValue("name/middleName").ToString()));
			// STF-4 repeats as P~O~P, and only the first repetition, P, is expected as the type.
			Assert.That("P", Is.EqualTo(nodes[0].GetNGValue("type").ToString()));
			// PRA-5 holds the repeated values 1~2, and the test expects them back as the two-digit
			// codes "01" and "02".
			Assert.That("01", Is.EqualTo(nodes[0].GetNGValue("specialtyCode1").ToString()));
			Assert.That("02", Is.EqualTo(nodes[0].GetNGValue("specialtyCode2").ToString()));
			//Test it add child node
			Assert.That("Test Practice", Is.EqualTo(nodes[0].GetNGValue("referPracName").ToString()));
			// PRA-6 repeats as value^label pairs, so 123 with the tax ID label becomes taxID and
			// 222334456 with the ssn label becomes ssn.
			Assert.That("123", Is.EqualTo(nodes[0].GetNGValue("taxID").ToString()));
			Assert.That("222334456", Is.EqualTo(nodes[0].GetNGValue("ssn").ToString()));
		}

		[Test]
		public void TestPopulateDiagnosis()
		{
			// OM1-2 holds the code, OM1-6 the description and OM1-7 the ICD-9 style code. The
			// message has no MFE-4 key.
			string hl7Msg = Util.InjectHl7Fields(@"
MSH|^~\&|Kiron||||19980526093506||MFN^M03|1370||2.3|||||
MFI|DCM|||||
MFE|MAD|||
OM1||0799||||VIRAL INFECTION|079.99||||||||||||||||||||||||||||||||||||||||
");
			IMessageElement message = Util.MakeHL7Message(hl7Msg, agentInfo);
			iREM = Util.SetupIRem(agentInfo, Purpose.Listener);

			masterFileParser.Parse(message, iREM);

			EZNodeList nodes = iREM.GetNodes("/iREM/masterFiles/diagnoses/diagnosis");

			Assert.That(1, Is.EqualTo(nodes.Count));
			// The event code comes from MFE-1, the HL7 record-level event, where MAD means add.
			Assert.That("MAD", Is.EqualTo(nodes[0].GetNGValue("eventCode").ToString()));
			Assert.That("0799", Is.EqualTo(nodes[0].GetNGValue("code").ToString()));
			Assert.That("VIRAL INFECTION", Is.EqualTo(nodes[0].GetNGValue("description").ToString()));
			Assert.That("079.99", Is.EqualTo(nodes[0].GetNGValue("icd9Code").ToString()));		
			// No "09" appears in the message text, so the parser itself must supply icdType.
			Assert.That("09", Is.EqualTo(nodes[0].GetNGValue("icdType").ToString()));		
							
		}

		[Test]
		public void TestPopulateProcedureCode()
		{
			// CDM-1 is the key, CDM-3 the description and CDM-7 a component list whose first part
			// is the code. PRC-5 holds the price and keeps its trailing space.
			string hl7Msg = Util.InjectHl7Fields(@"
MSH|^~\&|GalraNoEPM|^PRACMED500100|||20021115161720||MFN^M04|1||2.3
MFI|CDM||UPD|||NE
MFE|MAD|1||78201^Liver Imaging; Static Only
CDM|1||Liver Imaging; Static Only||||78201^Liver Imaging; Static Only^LBRJ5S2TQ9K8^78201^^Entire CPT-4 Code Book0123456789012345678901234567890123456789
PRC|1||||0.00 
");
			
			IMessageElement message = Util.MakeHL7Message(hl7Msg, agentInfo);
			iREM = Util.SetupIRem(agentInfo, Purpose.Listener);

			masterFileParser.Parse(message, iREM);

			EZNodeList nodes = iREM.GetNodes("/iREM/masterFiles/procedures/procedure");

			Assert.That(1, Is.EqualTo(nodes.Count));
			Assert.That("MAD", Is.EqualTo(nodes[0].GetNGValue("eventCode").ToString()));
			// Taken from the first component of CDM-7, 78201, and not from the key in CDM-1.
			Assert.That("78201", Is.EqualTo(nodes[0].GetNGValue("code").ToString()));
			Assert.That("1", Is.EqualTo(nodes[0].GetNGValue("key").ToString()));
			Assert.That("Liver Imaging; Static Only", Is.EqualTo(nodes[0].GetNGValue("description").ToString()));
			// The trailing space from the PRC segment is expected to survive unchanged, so the
			// price is not trimmed.
			Assert.That("0.00 ", Is.EqualTo(nodes[0].GetNGValue("price").ToString()));
			DateTime dttmCurrent = DateTime.Now;
			// The message carries no effective date, so the test expects today's date in yyyyMMdd
			// form.
			Assert.That(dttmCurrent.ToString("yyyyMMdd"), Is.EqualTo(nodes[0].GetNGValue("effectiveDate").ToString()));
			// The expected expiration date keeps today's month and day but uses the year 2099.
			Assert.That("2099" + DateTime.Now.ToString("MMdd"), Is.EqualTo(nodes[0].GetNGValue("expirationDate").ToString()));
		}

		[Test]
		public void TestPopulateLocation()
		{
			// LOC-1 is the key, LOC-2 the description and LOC-3 the type. With the external
			// location ID option set, the record's id is not read from the message.
			string hl7Msg = Util.InjectHl7Fields(@"
MSH|^~\&|||||19910918060544||MFN^M05|MSGID002|P|2.3 
MFI|LOC| 
MFE|MAD|
LOC|LMQYBT4VEUKW|BEST BED IN UNIT|B||54326 SANDP0INTWAY^ ^SEATTLE^WA^98199|2066891329
");

			agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
			agentInfo.Options["HL7_Phone_Format"] = new NGValue("2.5");
						
			agentInfo.Options["Location_ID_Option"] = new NGValue("External Location ID");
			agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("Orchard");
			
			IMessageElement message = Util.MakeHL7Message(hl7Msg, agentInfo);
			iREM = Util.SetupIRem(agentInfo, Purpose.Listener);
            
			masterFileParser.Parse(message, iREM);

			EZNodeList nodes = iREM.GetNodes("/iREM/masterFiles/locations/location");

			Assert.That(1, Is.EqualTo(nodes.Count));
			Assert.That("MAD", Is.EqualTo(nodes[0].GetNGValue("eventCode").ToString()));
			// This GUID appears nowhere in the message, so it must come from the test agent's data
			// for key LMQYBT4VEUKW under the options set above.
			Assert.That("50387e48-45a5-446e-8e53-c8aa0ee52133", Is.EqualTo(nodes[0].GetNGValue("id").ToString()));
			Assert.That("LMQYBT4VEUKW", Is.EqualTo(nodes[0].GetNGValue("key").ToString()));
			Assert.That("BEST BED IN UNIT", Is.EqualTo(nodes[0].GetNGValue("description").ToString()));	
			Assert.That("B", Is.EqualTo(nodes[0].GetNGValue("type").ToString()));		
		}

		[Test]
		public void TestPopulateModifier()
		{
			// The custom ZCM segment packs code and description as components of one field. MFE-1
			// is MUP, an update event.
			string hl7Msg = Util.InjectHl7Fields(@"
MSH|^~\&|DEMOG|01|||199906211126||MFN^ZC1|990621112623564|P|2.3|||AL|NE|
MFI|ZCM||UPD|||NE|
MFE|MUP|||01|
ZCM|01^3RD MOLAR|
");
			IMessageElement message = Util.MakeHL7Message(hl7Msg, agentInfo);
			iREM = Util.SetupIRem(agentInfo, Purpose.Listener);

			masterFileParser.Parse(message, iREM);

			EZNodeList nodes = iREM.GetNodes("/iREM/masterFiles/modifiers/modifier");

			Assert.That(1, Is.EqualTo(nodes.Count));
			Assert.That("MUP", Is.EqualTo(nodes[0].GetNGValue("eventCode").ToString()));
			// ZCM-1 "01^3RD MOLAR" is split, with its first component as the code and its second
			// as the description.
			Assert.That("01", Is.EqualTo(nodes[0].GetNGValue("code").ToString()));
			Assert.That("3RD MOLAR", Is.EqualTo(nodes[0].GetNGValue("description").ToString()));					
		}

		[Test]
		public void TestPopulateZipCode()
		{
			// ZCZ fields 1 to 3 map in order to zip, city and state.
			string hl7Msg = Util.InjectHl7Fields(@"
MSH|^~\&|GalraNoEPM||||20040127150127||MFN^ZC2|1||2.3|||AL|AL
MFI|ZCZ||UPD|||NE
MFE|MAD|1||94536^Test, CA
ZCZ|94536|Test|CA
");
			IMessageElement message = Util.MakeHL7Message(hl7Msg, agentInfo);
			iREM = Util.SetupIRem(agentInfo, Purpose.Listener);

			masterFileParser.Parse(message, iREM);

			EZNodeList nodes = iREM.GetNodes("/iREM/masterFiles/zips/zip");

			Assert.That(1, Is.EqualTo(nodes.Count));
			Assert.That("MAD", Is.EqualTo(nodes[0].GetNGValue("eventCode").ToString()));
			Assert.That("94536", Is.EqualTo(nodes[0].GetNGValue("zip").ToString()));
			Assert.That("Test", Is.EqualTo(nodes[0].GetNGValue("city").ToString()));
			Assert.That("CA", Is.EqualTo(nodes[0].GetNGValue("state").ToString()));					
		}

		[Test]
		public void TestPopulateEmployer()
		{
			// ZCE-1 is the employer key, ZCE-2 the name, ZCE-3 the first address line, ZCE-4 the
			// phone and ZCE-6 the contact phone. ZCE-5 is empty.
			string hl7Msg = Util.InjectHl7Fields(@"
MSH|^~\&|GalraNoEPM||||20030306165529||MFN^ZC3|18||2.3|||AL|AL
MFI|ZCE||UPD|||NE
MFE|MAD|1||EM0U8I4LEMFP
ZCE|EM0U8I4LEMFP|Acme Feed Bags|123 Main Street|2155554444||2155554444
");

			agentInfo.Options["Employer_ID_Option"] = new NGValue("External Employer ID");
			agentInfo.Options["HL7_Phone_Format"] = new NGValue("2.3");

			agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("Orchard");

			IMessageElement message = Util.MakeHL7Message(hl7Msg, agentInfo);
			iREM = Util.SetupIRem(agentInfo, Purpose.Listener);

			masterFileParser.Parse(message, iREM);

			EZNodeList nodes = iREM.GetNodes("/iREM/masterFiles/employers/employer");

			Assert.That(1, Is.EqualTo(nodes.Count));
			Assert.That("MAD", Is.EqualTo(nodes[0].GetNGValue("eventCode").ToString()));
			// The employer ID is not in the message. With the external employer ID option set, the
			// test expects this fixed GUID for key EM0U8I4LEMFP.
			Assert.That("2408b567-9c19-4a6f-aa56-4b3f836f646b", Is.EqualTo(nodes[0].GetNGValue("employerID").ToString()));
			Assert.That("EM0U8I4LEMFP", Is.EqualTo(nodes[0].GetNGValue("key").ToString()));
			Assert.That("Acme Feed Bags", Is.EqualTo(nodes[0].GetNGValue("name").ToString()));
			Assert.That("123 Main Street", Is.EqualTo(nodes[0].GetNGValue("address/addr1").ToString()));
			Assert.That("2155554444", Is.EqualTo(nodes[0].GetNGValue("phone/number").ToString()));	
			// Both ZCE-4 and ZCE-6 are 2155554444, and each is expected unchanged under the 2.3
			// phone format.
			Assert.That("2155554444", Is.EqualTo(nodes[0].GetNGValue("contactPhone/number").ToString()));		
		}
		
		[Test]
		public void TestPopulatePayer()
		{
			// In ZPL, field 9 is the code, 10 the name, 12 the insurance type and 13 the signature
			// source. MFE-4 repeats the same code.
			string hl7Msg = Util.InjectHl7Fields(@"
MSH|^~\&|GalraNoEPM||||20040426101432||MFN^ZQ2|1||2.3|||AL|AL
MFI|ZPL||UPD|||NE
MFE|MUP|1||PM005L3PBY98
ZPL|||||CI||2155554444||PM005L3PBY98|Oxford|MLRJ652JKELU|GP|B
");
			// Payer, master list and code cross-references are all on, while both external system
			// names are empty strings.
			agentInfo.Options["Use_Payor_Code_Xref"] = new NGValue("Yes");
			agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("Yes");
			agentInfo.Options["Use_Code_Xref"] = new NGValue("Yes");

			agentInfo.Options["HL7_Phone_Format"] = new NGValue("2.3");
			agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("Orchard");
			agentInfo.Options["Add_Health_Plan"] = new NGValue("No");
			agentInfo.Options["Default_Financial_Class"] = new NGValue("Medicare");
			agentInfo.Options["Code_Tables_External_System_Name"] = new NGValue("");
			agentInfo.Options["Mstr_lists_External_System_Name"] = new NGValue("");


			IMessageElement message = Util.MakeHL7Message(hl7Msg, agentInfo);
			iREM = Util.SetupIRem(agentInfo, Purpose.Listener);

			masterFileParser.Parse(message, iREM);

			EZNodeList nodes = iREM.GetNodes("/iREM/masterFiles/payers/payer");
			Assert.That(1, Is.EqualTo(nodes.Count));
			Assert.That("MUP", Is.EqualTo(nodes[0].GetNGValue("eventCode").ToString()));
			Assert.That("PM005L3PBY98", Is.EqualTo(nodes[0].GetNGValue("code").ToString()));
			// Neither payerID nor financialClass appears in the message. Both are fixed values the
			// test expects the parser to supply under the options above.
			Assert.That("4DD5FA0A-D6DD-434F-AD27-599F5C1FABFD", Is.EqualTo(nodes[0].GetNGValue("payerID").ToString()));
			Assert.That("Oxford", Is.EqualTo(nodes[0].GetNGValue("name").ToString()));
			Assert.That("B", Is.EqualTo(nodes[0].GetNGValue("sourceOfSignature").ToString()));	
			Assert.That("c74e5a6d-be11-43a0-842b-c72609cd49be", Is.EqualTo(nodes[0].GetNGValue("financialClass").ToString()));	
			Assert.That("GP", Is.EqualTo(nodes[0].GetNGValue("insType").ToString()));							
		}

		#region Specialty test methods.
		[Test]
		public void TestPopulateSpecialty()
		{
			// MSH-2 here is [~\@, so the component separator is "[" rather than "^", which is why
			// the message type is written MFN[ZQ4.
			string hl7Msg = Util.InjectHl7Fields(@"
MSH|[~\@|SIGMASTERV0X0||ROSETTA|EMR|200602241117||MFN[ZQ4|MF060224111750000013|P|2.5|
MFI|ZSP|
MFE|MAD||200602241117|ZZZ||
ZSP|ZZZ|DEFAULT|
");
			IMessageElement message = Util.MakeHL7Message(hl7Msg, agentInfo);
			// In this test the option is set after the message is built but still before SetupIRem
			// and Parse.
			agentInfo.Options["Use_Specialty_Xref"] = new NGValue("Yes");
			iREM = Util.SetupIRem(agentInfo, Purpose.Listener);

			masterFileParser.Parse(message, iREM);

			EZNodeList nodes = iREM.GetNodes("/iREM/masterFiles/specialties/specialty");

			Assert.That(1, Is.EqualTo(nodes.Count));
			Assert.That("MAD", Is.EqualTo(nodes[0].GetNGValue("eventCode").ToString()));
			// ZSP-1 gives the specialty code and ZSP-2 its description.
			Assert.That("ZZZ", Is.EqualTo(nodes[0].GetNGValue("code").ToString()));
			Assert.That("DEFAULT", Is.EqualTo(nodes[0].GetNGValue("description").ToString()));
		}
		#endregion

	}
}
