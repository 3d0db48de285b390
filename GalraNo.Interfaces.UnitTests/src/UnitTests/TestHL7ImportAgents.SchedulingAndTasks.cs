/*
 * Runs NUnit tests that feed HL7 scheduling (SIU), demographic (ADT), charge (DFT) and task (TSK)
 * messages through existing import agents and check the resulting agent metrics. Each test loads
 * an agent by name with Helpers.InitExistingAgent into the shared agentInfo field, overrides some
 * of its Options, stores the raw message text in the message field and then calls RunAgent.
 * Results are read back from agentInfo.AgentMetrics. Where a test sends several messages on the
 * same agentInfo, the expected SuccessCount and FailedCount rise with each run, so the counters
 * accumulate rather than reset. Some tests also prepare or inspect database rows through DBHelpers
 * and the cross-reference manager.
 */
namespace GalraNo.Interfaces.UnitTests
{
    using System;
    using System.Collections;

    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.TransportLayer;
    using GalraNo.Interfaces.UnitTest;

    using NUnit.Framework;

    /// <summary>
    /// TestHL7ImportAgents API
    /// </summary>
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        #region Public Methods and Operators

        /// <summary>
        /// The run_ SIU_ EMR_ A4.
        /// </summary>
        [Test]
        public void Run_SIU_EMR_A4()
        {
            // The options set below change this newly loaded instance; any option set on agentInfo
            // before this assignment would belong to the previous object.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_A4Import");
            // Only the placer entity identifier is taken from the external appointment id. The
            // placer namespace and both filler parts are set to the ignore value.
            this.agentInfo.Options["Placer_AppointmentId_EntityId_Options"] = NGValue_ExternalAppointmentID;
            this.agentInfo.Options["Placer_AppointmentId_NameSpaceId_Options"] = NGValue_IgnoreAppointmentID;
            this.agentInfo.Options["Filler_AppointmentId_EntityId_Options"] = NGValue_IgnoreAppointmentID;
            this.agentInfo.Options["Filler_AppointmentId_NameSpaceId_Options"] = NGValue_IgnoreAppointmentID; // Set it so that we ignore external id and use the internal appoitment id.
            // The text opens with a blank line and ends each segment with CR LF. SCH carries the
            // same value in its first two fields, and PV1 repeats it twice. AIG, AIL and AIP
            // follow SCH, PID and PV1.
            this.message =
                "\r\nMSH|^~\\&|Ntierprise|Sample Orthopaedic Clinic|GalraNo|GalraNo|200708061135||SIU^S12|13538261|P|2.3\r\n" +
                "SCH|1177000|1177000|||||Office Visit|OV|5|MIN|^^^20070815090000|||||||||mdw|||||P\r\n" +
                "PID|1||374200||<LastName>^Run_SIUS12_A4||19850520|F|||100 Example Road^\"^Lansing^MI^48910^\"||(555)555-0103^PH^^\"^^555^5550103^\"|(555)555-0163^PH^^^^555^5550163^\"||\"||374200|999-00-0001\r\n" +
                "PV1|1|R||OV|||<Provider>||||||||||||1177000|||||||||||||||||||||||||20070815|||||||1177000\r\n" +
                "AIG|1||^Reason\r\n" +
                "AIL|1||LM015X493UNQ\r\n" +
                "AIP|1||<Provider>^Tester, Paul K\r\n";

            // The outcome of this run is observed only through AgentMetrics in the assertions that
            // follow.
            this.RunAgent();

            // Both checks must hold: exactly one success, and nothing counted in the holding tank.
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// The run_ IDX_ ZP 1.
        /// </summary>
        [Test]
        public void Run_IDX_ZP1()
        {
            // Uses the same agent name as Run_IDX_SIU, here with an ADT^A04 message that carries
            // the ZP1 segment alongside PID, NK1, PV1, GT1 and IN1.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_IDXImport");
            this.message =
                "\r\nMSH|^~\\&|ADT|HIS|BAR|IDX|199601011215||ADT^A04|12345|P|2.2|100000|0|\r\n" +
                "EVN|A04|199601011515|\r\n" +
                "PID|0001||999888||<LastName>^Run_IDX_ZP1^I||19500105|M||1|1600 PENNSYLVANIA AVE^^NEW YORK^NY^10010^|151|(212)555-1212|2123334444||S|||999-44-9999|600999999||Ethnic|NEW YORK,NY|||||\r\n" +
                "ZP1|0001|LA TRATORIA RESTAURANT|100 6TH AVENUE^^NEW YORK^NY^10011|||||||COOK|JDC|Site1|Employer234|Occopation|Guardian|2223334444|4443335555|Y|H|DEAC MRN|Chil MRN||BI MRN|BW MRN|Study|DOD|19981203|LOD|Y|N|N||N|O|19981203|19981203|Comment1|Comment2|Facility|Prov|2345678809|UPIN^Ref last^Ref first^R||20001011|Deactive\r\n" +
                "NK1|0002|RIZZO^THOMAS|2|1600 PENNSYLVANIA AVE^^NEW YORK^NY^10010|(212)555-1212|||||PROFESSOR|||\r\n" +
                "PV1|1|I|1|EL|||<Provider>|||HSWING||||AC|||<Provider>|IN||MC||||||||||||||||HOM|||TMC||DIS|||200802191045|200811251145|||||||<Provider>\r\n" +
                "GT1|0001||RIZZO^THERESA||1600 PENNSYLVANIA AVE^^NEW YORK^NY^10010|(212)555-1212||19251107|||2|||||||||||\r\n" +
                "IN1|0001|81|BLUE CROSS OF PA|||||2||||19950101||||SIMPSON^HOMER^J|1|19500702|45 EVERGREEN TERRACE^^SPRINGFIELD^MO^55055||||||||||||||||343|76644-ABC-2|||||||M||||\r\n";
            // The first run uses the 2.3 phone format. The message mixes parenthesised numbers,
            // such as PID-13, with plain ten-digit numbers, such as PID-14.
            this.agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;

            this.RunAgent();

            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);

            // The same message is sent again unchanged with only the phone format switched to 2.5,
            // so any difference in outcome comes from that option.
            this.agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;

            this.RunAgent();

            // Two successes on this agentInfo means both runs succeeded, one per phone format, and
            // the holding tank count must still be zero after both.
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 2);
            Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// The run_ IDX_ SIU.
        /// </summary>
        [Test]
        public void Run_IDX_SIU()
        {
            // Uses the same agent name as Run_IDX_ZP1, here with an SIU^S12 message. SCH gives the
            // booked slot, and AIL and AIP each carry their own start time and a ten-minute
            // duration.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_IDXImport");
            this.message =
                "\r\nMSH|^~\\&|IDX|JDC||GalraNo|200004241621||SIU^S12|58182_4_SC4|P|2.3||||||ASCII|\r\n" +
                "SCH|105|105||||||4|10|MIN|^^^200006191120|10125^EXAMPLEMD^JORDAN^X^^^|||||||||||||A|\r\n" +
                "PID|1||08000002||<LastName>^Run_IDX_SIU^X||19650404|M|||TESTINGSTREET^^BOSTON^MA^02131|||||2|||111-11-1111|||||||||||N|\r\n" +
                "PV1|1|I|H-NU^1019^A|EL|||<Provider>|||HSWING||||AC|||<Provider>|IN||MC||||||||||||||||HOM|||TMC||DIS|||200802191045|200811251145|||||||<Provider>\r\n" +
                "AIL|1||LM015X493UNQ|||200004071120|||10|MIN||C|\r\n" +
                "AIP|1||<Provider>^EXAMPLE MD^JORDAN^X^^^|||200004071120|||10|MIN||P|\r\n";
            // No options are overridden in this test, so the agent runs with the settings it was
            // loaded with.
            this.RunAgent();

            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// The run_ EP m_ task.
        /// </summary>
        [Test]
        public void Run_EPM_Task()
        {
            // Interface_User_Id is overridden to the integer-zero value on the next line, and no
            // other option is touched.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_EPM_File_Task_Import");
            this.agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            // The message holds only MSH and one ZTK segment, with no PID or PV1. MSH-9 is TSK
            // with an empty trigger component.
            this.message =
                "\r\nMSH|^~\\&|||||201201311422||TSK^|647|T|2.3 \r\n" +
                "ZTK|Front Desk Inbox - Sample Clinic|RelayHealth|Secure Msgs in RelayHealth|Front Desk Inbox - Sample Clinic inbox contains unopened secure messages. Please log into RelayHealth to check the message(s).|201202010222\r\n";
            this.RunAgent();

            // Success is the single condition checked for this run.
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1); 
        }

        /// <summary>
        /// The run_ EH r_ task.
        /// </summary>
        [Test]
        public void Run_EHR_Task()
        {
            // Loads the same agent that Run_EHR_Task_NoOptionalSegments uses.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_EHR_Task_Import");
            // The PID name field pairs the <LastName> token with EHRTSK, the same first name given
            // to AddPatient here. AddEncounter then attaches an encounter to the returned patient
            // id.
            Guid patientId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "EHRTSK", false);
            DBHelpers.AddEncounter(this.agentInfo, patientId);
            
            // ZTK's first field repeats with ~ into three values, and its fourth field holds the
            // \.br\ escape and a ~ inside free text. PV1-7 carries the same provider code used in
            // the scheduling and charge tests.
            this.message =
                "\r\nMSH|^~\\&|||||20021119061435||TSK|20021119061435|P|2.5|\r\n" +
                "PID|1|00000WP63684|<LastName>||<LastName>^EHRTSK||<DOB>|M\r\n" +
                "PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||200701011000||||||\r\n" +
                "ZTK|Schedulin~UnitTests~Nurses|ICS Images|Unit Test|Radiology report\\.br\\ for ~ Donald Duck|200701011000|\r\n";

            this.RunAgent();

            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// The run_ eh r_ task_ no optional segments.
        /// </summary>
        [Test]
        public void Run_EHR_Task_NoOptionalSegments()
        {
            // Uses the same agent as Run_EHR_Task, but no patient or encounter is created
            // beforehand, and the message has no PID or PV1.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_EHR_Task_Import");

            // Only MSH and ZTK are present, and ZTK's first field holds a single value instead of
            // a repeated list.
            this.message =
                "\r\nMSH|^~\\&|||||20021119061435||TSK|20021119061435|P|2.5|\r\n" +
                "ZTK|UnitTests|ICS Images|Unit Test EHR_Task_NoPID|Radiology report\\.br\\ for ~ Donald Duck|200701011000|\r\n";

            // The run happens before the try block, so the cleanup in finally is reached only
            // after the agent has finished.
            this.RunAgent();
            try
            {
                // Both a success count of one and a true IsGroupTasked result are required. The
                // text after the condition is what NUnit reports if the second check fails.
                Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
                Assert.That(DBHelpers.IsGroupTasked(), "Group Task Assertion Failed.");
            }
            finally
            {
                // Runs whether or not the assertions passed, so a failed assertion does not leave
                // the group task behind for a later call to IsGroupTasked.
                DBHelpers.RemoveGroupTasked();
            }
        }

        /// <summary>
        /// The run_ SIU.
        /// </summary>
        [Test]
        public void Run_SIU()
        {
            // The options set below stay in force across the following runs on this agentInfo
            // until later lines change them. The success counts asserted afterward accumulate over
            // those runs.
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_APPOINTMENTIMPORT_AGENT);
            this.agentInfo.Options["Practice_Id"] = NGValue_0002;
            this.agentInfo.Options["Add_Resource_For_Attending"] = NGValue_No;
            this.agentInfo.Options["Get_EventId_From_Appt_Type"] = NGValue_No;
            this.agentInfo.Options["AIP_Use_ResourceId"] = NGValue_No;
            // Nine segment identifiers are wrapped in an NGValue and stored under the SIUS12
            // option key.
            var resource = new ArrayList {
                "MSH"
                , "SCH"
                , "PID"
                , "PV1"
                , "DG1"
                , "AIL"
                ,"AIP"
                ,"AIG"
                ,"ZAD"
              };
            this.agentInfo.Options["SIUS12"] = new NGValue(resource);

            // All four appointment identifier parts come from the external appointment id for
            // these runs, unlike Run_SIU_EMR_A4, where only the placer entity id did.
            this.agentInfo.Options["Placer_AppointmentId_EntityId_Options"] = NGValue_ExternalAppointmentID;
            this.agentInfo.Options["Placer_AppointmentId_NameSpaceId_Options"] = NGValue_ExternalAppointmentID;
            this.agentInfo.Options["Filler_AppointmentId_EntityId_Options"] = NGValue_ExternalAppointmentID;
            this.agentInfo.Options["Filler_AppointmentId_NameSpaceId_Options"] = NGValue_ExternalAppointmentID;
            this.agentInfo.Options["Get_ProviderId_EnterpriseId_And_PracticeId_From_ExternalId"] = NGValue_No;
            // S12 booking: SCH-1 and SCH-2 use the <LastName> token for both components, and the
            // SCH timing field gives a start and an end. Five DG1 diagnoses follow, then AIP three
            // times with attending, referring and resource roles for the same provider code. The
            // message ends with ZAD and an extra blank line.
            this.message =
                "\r\nMSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S12|1|P|2.3|||AL|AL\r\n" +
                "SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131210|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
                "PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
                "DG1|1||600.1|Nodular Prostate||D\r\n" +
                "DG1|2||601.0|Acute Prostatitis||D\r\n" +
                "DG1|3||601.1|Chronic Prostatitis||D\r\n" +
                "DG1|4||601.2|Abscess Of Prostate||D\r\n" +
                "DG1|5||601.3|Prostatocystitis||D\r\n" +
                "RGS|1|A\r\n" +
                "AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
                "AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|1||Intrf_UnitTests_1234^Sample^Chris|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|2||Intrf_UnitTests_1234^Sample^Chris|R^Referring||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|3||Intrf_UnitTests_1234^Sample^Chris|S^Resource||200606220815||||||BOOKED^BOOKED\r\n" +
                "ZAD|user defined1|user defined2|N\r\n\r\n";

            // SuccessCount is one after this first run, and every later assertion in this test
            // adds one per successful message.
            this.RunAgent();

            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);

            // S15 keeps the same SCH identifiers, with a later end time in the timing field, only
            // two AIP entries and no ZAD.
            this.message =
                "\r\nMSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S15|1|P|2.3|||AL|AL\r\n" +
                "SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
                "PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
                "DG1|1||600.1|Nodular Prostate||D\r\n" +
                "DG1|2||601.0|Acute Prostatitis||D\r\n" +
                "DG1|3||601.1|Chronic Prostatitis||D\r\n" +
                "DG1|4||601.2|Abscess Of Prostate||D\r\n" +
                "DG1|5||601.3|Prostatocystitis||D\r\n" +
                "RGS|1|A\r\n" +
                "AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
                "AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|1||Intrf_UnitTests_1234^Sample^Chris|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|2||Intrf_UnitTests_1234^Sample^Chris|R^Referring||200606220815||||||BOOKED^BOOKED\r\n";

            this.RunAgent();

            // Two successes now: the S12 booking and this S15 message.
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 2);

            // S13 keeps the same identifiers, but its AIP role fields drop the R and S first
            // components, leaving only the role text after the caret.
            this.message =
                "\r\nMSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S13|1|P|2.3|||AL|AL\r\n" +
                "SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
                "PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
                "DG1|1||600.1|Nodular Prostate||D\r\n" +
                "DG1|2||601.0|Acute Prostatitis||D\r\n" +
                "DG1|3||601.1|Chronic Prostatitis||D\r\n" +
                "DG1|4||601.2|Abscess Of Prostate||D\r\n" +
                "DG1|5||601.3|Prostatocystitis||D\r\n" +
                "RGS|1|A\r\n" +
                "AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
                "AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|1||Intrf_UnitTests_1234^Sample^Chris|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|2||Intrf_UnitTests_1234^Sample^Chris|^Referring||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|3||Intrf_UnitTests_1234^Sample^Chris|^Resource||200606220815||||||BOOKED^BOOKED\r\n";

            this.RunAgent();

            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 3);
            // From here on, AIP_Use_ResourceId and Get_EventId_From_Appt_Type are both on. The S14
            // and S17 runs below use these settings, while the first three runs did not.
            this.agentInfo.Options["AIP_Use_ResourceId"] = NGValue_Yes;
            this.agentInfo.Options["Get_EventId_From_Appt_Type"] = NGValue_Yes;

            // S14 moves the start later in the SCH timing field and sets the status to Kept.
            // Unlike the previous three messages, it includes a PV1 with a location and an
            // attending provider.
            this.message =
                "\r\nMSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S14|1|P|2.3|||AL|AL\r\n" +
                "SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131130^200709131230|||||ADMIN||||ADMIN|||||Kept^Kept\r\n" +
                "PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
// ReSharper disable StringLiteralTypo
                "PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20070913||||||\r\n" +
// ReSharper restore StringLiteralTypo
                "DG1|1||600.1|Nodular Prostate||D\r\n" +
                "DG1|2||601.0|Acute Prostatitis||D\r\n" +
                "DG1|3||601.1|Chronic Prostatitis||D\r\n" +
                "DG1|4||601.2|Abscess Of Prostate||D\r\n" +
                "DG1|5||601.3|Prostatocystitis||D\r\n" +
                "RGS|1|A\r\n" +
                "AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
                "AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|1||Intrf_UnitTests_1234^Sample^Chris|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|2||Intrf_UnitTests_1234^Sample^Chris|R^Referring||200606220815||||||BOOKED^BOOKED\r\n";
            this.RunAgent();
            // Four successes: S12, S15, S13 and S14.
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 4);
            // S17 reuses the S15 message body unchanged apart from the trigger event in MSH-9.
            this.message =
                "\r\nMSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S17|1|P|2.3|||AL|AL\r\n" +
                "SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
                "PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
                "DG1|1||600.1|Nodular Prostate||D\r\n" +
                "DG1|2||601.0|Acute Prostatitis||D\r\n" +
                "DG1|3||601.1|Chronic Prostatitis||D\r\n" +
                "DG1|4||601.2|Abscess Of Prostate||D\r\n" +
                "DG1|5||601.3|Prostatocystitis||D\r\n" +
                "RGS|1|A\r\n" +
                "AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
                "AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|1||Intrf_UnitTests_1234^Sample^Chris|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|2||Intrf_UnitTests_1234^Sample^Chris|R^Referring||200606220815||||||BOOKED^BOOKED\r\n";
            this.RunAgent();
            // Five successes means every message so far succeeded, and the holding tank check
            // confirms none of the five was held.
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 5);
            Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);
            
            // The last two runs use the GalraNo appointment id option for all four identifier
            // parts. The next message carries a numeric id in SCH-1 and SCH-2 instead of the
            // <LastName> token.
            this.agentInfo.Options["Placer_AppointmentId_EntityId_Options"] = NGValue_GalraNoAppointmentID;
            this.agentInfo.Options["Placer_AppointmentId_NameSpaceId_Options"] = NGValue_GalraNoAppointmentID;
            this.agentInfo.Options["Filler_AppointmentId_EntityId_Options"] = NGValue_GalraNoAppointmentID;
            this.agentInfo.Options["Filler_AppointmentId_NameSpaceId_Options"] = NGValue_GalraNoAppointmentID;
            // This S14 has a different patient in PID, a different location and provider code in
            // AIL and AIP, and no DG1 or PV1 segments.
            this.message =
                "\r\nMSH|^~\\&|GalraNoEPM||||2009011405103||SIU^S14|1|P|2.3|||AL|AL\r\n" +
                "SCH|2422^2422|2422^2422||||OfficeVisit^office visit|test^details\\.br\\test|OfficeVisit^office visit|||^^^200901140900^200901140930|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
                "PID|1|<lastName>S14|<lastName>S14||Smith^Kathy||19850218|F|||45 wonder street^\"^Horsham^PA^19044|||||||\r\n" +
                "RGS|1|A\r\n" +
                "AIL|1|A|MainOffice^Exam Room I|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|1||FDD5BF35F096^Sample^Chris|^Attending||200606220815||||||BOOKED^BOOKED\r\n";

            // No assertion follows this run directly; the FailedCount check at the end of the test
            // also counts it.
            this.RunAgent();

            // An ADT^A28 message is sent through the same appointment agent. It carries PD1, NK1,
            // a minimal PV1, three IN1 segments with IN2 after the first two, a blank line and a
            // ZPA segment.
            this.message =
                "\r\nMSH|^~\\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||\r\n" +
                "EVN|A28|20061120132621|\r\n" +
                "PID|||4563835<LastName>|123|<LastName>^Run_ADTA28^X|MLast^MFirst^MMiddle|19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345^^M||^PRN^CP^^^215^8888888|||M||00000011965|123-45-6789|||\r\n" +
                "PD1||||1|\r\n" +
                "NK1|1|EXAMPLE^TINA^K|P||(555)555-5555|(312)555-1234^^^^^^^8|||||||||M|||||||||P|||||||||123^^^TH^EID~~324^^^GalraNo^NGID||||580077996\r\n" +
                "PV1||||||||2\r\n" +
                "IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101||||SAMPLE^JANE^G|SPS|19211012|RT 1 BOX 100^^SAMPLETOWN^TN ^37327|||||||||||||||||413303807B|||||||F||||||1419^5\r\n" +
                "IN2||123456789\r\n" +
                "IN1|2|2|2|BLEDSOE CO.|TELEPHONE CO.^P O BOX 609^PIKEVILLE^TN ^37367||6154472121|||||||||SAMPLE^JANE^G|SPS|19211012|RT 1 BOX 100^^SAMPLETOWN^TN ^37327|||||||||||||||||413303807|||||||F|100 Example Rd.^^Horsham^PA^19044|||||000000014470^5~000000014470^6~000000014470^1\r\n" +
                "IN2|||523^TestEmployer\r\n" +
                "IN1|3|1|1|MEDICARE CLAIMS||||||||201101011011|201112151456|||SIMPSON^HOMER^J|SPS|19500702|45 EVERGREEN TERRACE^^SPRINGFIELD^MO^55055||||||||||||||||343|76644-ABC-2-D14|||||||M||||\r\n" +
                "\r\n" +
                "ZPA|1|1\r\n";
            
            this.RunAgent();

            // FailedCount accumulates like SuccessCount, so a value of one allows a single failure
            // among all seven runs in this test.
            Assert.IsTrue(this.agentInfo.AgentMetrics.FailedCount == 1); // No practice is mapped against this facility id.
        }

        /// <summary>
        /// Drives the charge import agent with three DFT^P03 messages. The first is checked in
        /// detail against the encounter and the charge closing date, the second moves the modifiers
        /// into ZCC, and the third is expected to be the only failure.
        /// </summary>
        [Test]
        public void Run_DFT()
        {
            // Uses the same NGValue_0002 practice as Run_SIU.
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_CHARGEIMPORT_AGENT);
            this.agentInfo.Options["Practice_Id"] = NGValue_0002;
            this.agentInfo.Options["Log_Message_To_DB"] = NGValue_Bool_True;
            // With this option on, the test later expects the encounter's supervisor provider to
            // be the internal id of the first performer listed in FT1-20.
            this.agentInfo.Options["FT1_Rendering_In_Enc_Supervisor"] = NGValue_Bool_True;
            this.agentInfo.Options["Update_Enc_Rendering"] = NGValue_Bool_True;
            this.agentInfo.Options["Use_Posting_Date_From_FT1_5"] = NGValue_Bool_True;
            this.agentInfo.Options["Verify_Diagnosis_Expiration_Dates"] = NGValue_Bool_True;

            // Make sure primary Match Ids are set up
            Helpers.SetPrimaryMatchId(this.agentInfo);

            // To hold the cross referenced values. 
            this.xref = this.agentInfo.CrossReferenceManager;
            
            // PV1-19 holds the <LastName> token followed by DFTP03, which the encounter lookup
            // below rebuilds from Helpers.LastName. FT1-19 lists two diagnosis codes twice each,
            // FT1-20 starts with Workflow_UnitTests_1234, and FT1-26 lists four modifiers.
            this.message =
                "\r\nMSH|^~\\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||\r\n" +
                "EVN|P03|200507211327||||\r\n" +
                "PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M\r\n" +
                "PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|Intrf_UnitTests_1234|||||||||||<LastName>DFTP03|||||||||||||||||||||||||20101125||||||\r\n" +
                "FT1||<LastName>||201011251327^201011251327|201011201327|CG|99244^CBC^L^99244^^CPT|||1|2400|||||LM015X493UNQ|||622.1~616.10~622.1~616.10|Workflow_UnitTests_1234~36|36|2400|||99244|M1~M2~M3~M4\r\n" +
                "TQ1|||||||201011251330|201011251345|\r\n" +
                "ZCC||Intrf_UnitTests_1234|this is narrative|A|MO|L|2|prenbr1|20101125|20101125|2|Intrf_UnitTests_1234|11|Intrf_UnitTests_1234|||||5|ML|charge note field.\r\n" +
                "GT1|1|35815|Smith^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||01|173456789\r\n" +
                "IN1|1||2|BLEDSOE CO.|^^^^|^^||5028BK||||20010101|20181231|||^^|SELF||^^^^||||||||||||||||HNHMOSRA|559319762-MS2|||||||||||||<LastName>\r\n" +
                "IN1|2||1|General One|2033 6th Street^^Philadelphia^PA^19355||||||||||F|Smith^John|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||||||||||||||||123456789|.0000||||||M||||||35815\r\n";
            this.RunAgent();
            // One success after the first DFT message; the two later messages in this test add to
            // the same counters.
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
            
            // Translates the external code from FT1-20's first repetition into the internal
            // provider id through the cross-reference manager held in xref. It is taken as a
            // string so it can be compared with the encounter column text.
            string internalPhysicianId = this.xref.FindInternalID("Workflow_UnitTests_1234", CrossReferenceManager.CrossReferenceType.ProviderID).ToString();

            // The encounter is found by its external id, built the same way PV1-19 was written:
            // Helpers.LastName followed by DFTP03.
            Guid encounterId = DBHelpers.GetEncounterIdByExtEncId(Helpers.LastName + "DFTP03");

            SmartRow encounter = DBHelpers.GetEncounter(encounterId);
            // Compares string forms, so the supervisor column's ToString output must match the
            // text of the cross-referenced id exactly.
            Assert.IsTrue(internalPhysicianId == encounter["supervisor_provider_id"].ToString());

            SmartDataTable chargeClosingDate = DBHelpers.GetChargeClosingDate(Helpers.LastName);
            // The closing-date checks run only when GetChargeClosingDate returns at least one row
            // for Helpers.LastName. With zero rows, the block is skipped and the test moves on to
            // the next message.
            if (chargeClosingDate.Count > 0)
            {
                string closingDate = chargeClosingDate[0]["closing_date"].ToString();
                string overrideClosingDate = chargeClosingDate[0]["override_closing_date"].ToString();
                string note = chargeClosingDate[0]["note"].ToString();

                // Because Use_Posting_Date_From_FT1_5 is on, the expected value is the first eight
                // digits of FT1-5 in the first message, which is the yyyyMMdd part of that field.
                Assert.IsTrue(closingDate == "20101120");

                // The override closing date is expected to be the local date at the moment of the
                // assertion, taken from DateTime.Now.
                DateTime dt = System.DateTime.Now;

                // D4 pads the year to four digits and D2 pads the month and day to two, so month 3
                // and day 7 become 03 and 07, giving an eight-digit yyyyMMdd string.
                Assert.IsTrue(overrideClosingDate == string.Format("{0:D4}{1:D2}{2:D2}", dt.Year, dt.Month, dt.Day));
                // The note must equal the last ZCC field of the first message.
                Assert.IsTrue(note == "charge note field.");
            }

            // Second message: FT1-6 is DT instead of CG, FT1-10 is empty, and FT1-26 is empty. The
            // four modifiers move to ZCC-1. PV1-8 and PV1-19 are empty.
            this.message =
                "\r\nMSH|^~\\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||\r\n" +
                "EVN|P03|200507211327||||\r\n" +
                "PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M\r\n" +
                "PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20101125||||||\r\n" +
                "FT1||<LastName>||201011251327^201011251327|201011201327|DT|99244^CBC^L^99244^^CPT||||2400|||||LM015X493UNQ|||622.1~616.10~622.1~616.10|Workflow_UnitTests_1234~36|36|2400|||99244|\r\n" +
                "ZCC|M1~M2~M3~M4|Intrf_UnitTests_1234|this is narrative|A|||||||||11\r\n";

            this.RunAgent();
            // A count of two includes the first message's success.
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 2); // There is no model code to process Correct code, it will create a normal charge in successfully.

            // CPT Modifiers test case
            this.message =
                "\r\nMSH|^~\\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||\r\n" +
                "EVN|P03|200507211327||||\r\n" +
                "PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M\r\n" +
                "PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20101125||||||\r\n" +
                "FT1||<LastName>||201011251327^201011251327||AJ|99244^CBC^L^99244^^CPT|||1|2400|||||LM015X493UNQ|||622.1~616.10~634.1~634.2~634.3~634.2~634.5~634.6~750.2~616.10~634.1~634.2~634.3|Intrf_UnitTests_1234~36|36|2400|||99244|\r\n" +
                "ZCC|M1~M2~M3~M4|Intrf_UnitTests_1234|this is narrative|A|||||||||11\r\n";
            // The third message leaves FT1-5 empty, uses AJ in FT1-6, lists thirteen diagnosis
            // codes in FT1-19 and names Intrf_UnitTests_1234 first in FT1-20. ZCC-1 again carries
            // four modifiers.
            this.RunAgent();
            // This is the first failure counted on this agentInfo, since the two earlier runs were
            // both asserted as successes.
            Assert.IsTrue(this.agentInfo.AgentMetrics.FailedCount == 1); // There as only 4 modifiers so the correct modifiers in ZCC segment will fail to be included in the charge

        }

        #endregion
    }

}
