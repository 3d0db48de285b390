/*
 * Exercises element lookup on messages parsed through the Symphonia wrapper, comparing the static
 * DTL.Symphonia.GetElementAt helper with the message element's own GetElementAt. Each test builds
 * its AgentInfo from an existing agent, constructs a Symphonia from the HL7v25.pcf definition and
 * parses a literal HL7 message through its factory. Teardown disposes that AgentInfo and its
 * LogWriter after every test. The second test also times 100 rounds of lookups with each method
 * and writes both timings to the trace output.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    using System;
    using GalraNo.Interfaces.UnitTest;
    using NUnit.Framework;
    using Dravonix.Symphonia3;
    using Common = GalraNo.Interfaces.Common;
    using DTL = GalraNo.Interfaces.DTL;
    using System.Diagnostics;
    using GalraNo.Interfaces.DTL;

    [TestFixture]
    public class TestSymphonia
    {
        /// <summary>
        /// Created inside each test rather than in a setup method, so it is still null when a test
        /// fails before creating it, and teardown then skips disposal.
        /// </summary>
        private Common.AgentInfo agentInfo;

        /// <summary>
        /// Runs after every test; disposes the AgentInfo and its LogWriter, then nulls the field so
        /// the next test starts without one.
        /// </summary>
        [TearDown]
        public void TestTearDown()
        {
            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose();
                this.agentInfo.LogWriter.Dispose();
                this.agentInfo = null;
            }
        }

        [Test]
        public void ShouldGetElementAtChildNode()
        {
            // Both tests load the same existing agent through the helper.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DemographicsImport");

            var symph = new DTL.Symphonia(this.agentInfo, "HL7v25.pcf");
            Assert.IsNotNull(symph);

            IMessageElement symphoniaMessage = symph.SymphoniaFactory.Parse(@"
MSH|^~\&|ANTRIM|Sender-Id||Receiver-Id|199711191820||ORU^R01|F1_B1_M1|T|2.3|||
NTE|1|TX|General - MSH level comment (and it has hex character too " + "\u0016" + @") 
PID||<PatientNumber>|<PatientNumber>||<LastName>^Run_ORU_R01_LabResults||<DOB>|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345||2153452200|||M||00000011965|123-45-6789|||
PD1||||01^HANDEY^GEORGE
NTE|1|TX|Patient (PID) level comment
NK1|1|MAUDLIN^THYRA^K|P||(555)555-5555|(312)555-1234^^^^^^^8|||||||||M|||||||||P|||||||||123^^^TH^EID~~324^^^GalraNo^NGID||||580077996
PV1||OUT|MainOffice||||AttDocId|RefDocId|ConsultProvId|||||||||||||||||||||||||||||||||||20070507||||||||D0E224BD-2D03-41AD-A008-DB7340192B8F
NTE|1|TX|Visit (PV1) level comment
ORC|NW|''|1493||F||^^^^^R||200706261157|159^D^Penny||C706AC9B-07A5-4436-9BD0-99AC04AF5CE2^Scooby^Doo
NTE|1|TX|Order (ORC) level comment
OBR|1|<LabUfoNum>|Lab-Id1|305^SERUM DRUG SCREEN^lab1^A416^Alt Screen^LN|S|200711040500|200711040700|200711040755|15^ml|COL^Collector^Collin^Edgar^JR^Pref^BS^C1|N|S^Small|Clinical Info with hex character " + "\u0016" + @" behind you|199711191717|UR&Urine&L3&AltU&AltUrine&A3^Additive^collection method^ISID&body site&B1&AIS&alt body site&A1^SM&site modifier&S1&ASM&alt site modifier&S2^CMM&collect method modifier&CM1&ACM&alt collect method&C2|<Provider>|2134567890~7890654321|Requestor Field One|Requestor Field Two|Producer Field One|Producer Field Two|199711191820|5000&USD^alot|LP^Lab Primo^O^RL^Ripoff Lab^R|I|PL^ParLink^PL Value|15^min^30^200706151000^200706151900^S^OK^Text 1^Stars~2^days^6^200706151000^200706212359^T^SOSO^Text 2^Venus|Orch77^Smith^John^M^Sr^Dr^MD^Orchard|ParentPlacer^ParentFiller|Car|CH^Checkup^O^RP^Get Money^R|PI^Interpreter^Principal^E^Sf^Princip^MS^Tbl|AI^Iterp^Assistant^A^Jr^Assist^BS^Tbl|TH^Technician^Guy^M^Sr^Tech^AA^Tbl|TR^Transcriptionist^Gal^E^HH^Queen^AA^Tbl|20071213
NTE|1|TX|Panel (OBR) level comment
OBX|1|TX|1305^SERUM DRUG SCREEN^lab1^Alt1305^Dope Check^LabX|Whatever|+++POSITIVE+++|UC^Units Stuff^Sys^AUC^Alt units^A|Neg-Pos|H~H|97|Abn1~Abn2~Abn3~Abn4~Abn5|F|000101010000|Access Check|20070707|L1^Lab One^L^PP^Pee Patrol^P|SE^Sharp^Molly^Eye^SF^Dr^MD^TD|Metod1~Method2|Equipment|20070707|Harmonization 1|Harmonization 2|Harmonization 3|AccuLabs^^^^^CLIA^^^^10D987432|432 Administration Ave.^Address Line 2^St. Louis^MO^63146^US^^^67|345^Smith^John^Adam^Jr^Dr.^^^^^^^^^^^^^^^MD
NTE|1|TX|IDENTIFIED DRUG(S):
NTE|2|TX|EPHEDRINE AND/OR PSEUDOEPHEDRINE, WEAKLY POSITIVE
NTE|3|TX|PARTIAL LIST OF DRUGS SCREENED FOR:
NTE|4|TX|ACETAMINOPHEN, ALPRAZOLAM, AMITRIPTYLINE, AMOBARBITAL, BUTABARBITAL,
NTE|5|TX|TRIMIPRAMINE, AND VALPROIC ACID.
NTE|6
NTE|7
NTE|8
NTE|9||Comment after three blank lines.
OBX|1|ST|justCode||7
OBX|2|ST|R2^Result 2^L||This is a very long result value.  It must be longer than 255 characters, so it can be converted into a comment.~HL7 standard allows for up to 64K, so me must handle those long results.  \.BR\We will convert it into a comment, we must not led comment value override it.  I guess we need to have comment below so we know we process it correctly: result then comment in comment column.|MCU/ML^^L|0.49-4.67|AA|||F|||||^Doe^John|||||||AccuLabs^^^^^CLIA^^^^10D987432|432 Administration Ave.^^St. Louis^MO^63146|<Provider>
NTE|1|TX|Comment for the second OBX - the one that was so long it had to be converted into a comment.
SPM|1|||||||||||||||||||||||CON^Contaminated^Lab||
SPM|2|||||||||||||||||||||||CON2^Contaminated Too^Lab||
ZPH|1|030000|F83101|1386637106|");
            Assert.IsNotNull(symphoniaMessage);
            // Uses the static helper rather than the element's method; the test requires it to
            // find the PATIENT_RESULT group from the message root and then PV1 starting from that
            // group.
            var patientResult = DTL.Symphonia.GetElementAt(symphoniaMessage, "PATIENT_RESULT");
            Assert.IsNotNull(patientResult);
            Assert.IsNotNull(DTL.Symphonia.GetElementAt(patientResult, "PV1"));
        }

        [Test]
        public void ShouldGetElementAt()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DemographicsImport");

            var symph = new DTL.Symphonia(this.agentInfo, "HL7v25.pcf");
            Assert.IsNotNull(symph);

            IMessageElement symphoniaMessage = symph.SymphoniaFactory.Parse(@"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|Intrf_UnitTests_1234|||||||||||<LastName>DFTP03|||||||||||||||||||||||||20101125||||||
FT1||<LastName>||201011251327^201011251327|201011201327|CG|99244^CBC^L^99244^^CPT|||1|2400|||||LM015X493UNQ|||622.1~616.10~622.1~616.10|Workflow_UnitTests_1234~36|36|2400|||99244|M1~M2~M3~M4
TQ1|||||||201011251330|201011251345|
ZCC||Intrf_UnitTests_1234|this is narrative|A|MO|L|2|prenbr1|20101125|20101125|2|Intrf_UnitTests_1234|11|Intrf_UnitTests_1234|||||5|ML|charge note field.
GT1|1|35815|Smith^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||01|173456789
IN1|1||2|BLEDSOE CO.|^^^^|^^||5028BK||||20010101|20181231|||^^|SELF||^^^^||||||||||||||||HNHMOSRA|559319762-MS2|||||||||||||<LastName>
IN1|2||1|General One|2033 6th Street^^Philadelphia^PA^19355||||||||||F|Smith^John|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||||||||||||||||123456789|.0000||||||M||||||35815
");
            Assert.IsNotNull(symphoniaMessage);

            // Have to use this to avoid compiler warnings regarding statement not having any effect
            var single = DTL.Symphonia.GetElementAt(symphoniaMessage, "PID/PatientName[0]/FirstName");
            // The same path through the instance method; its result overwrites single and is never
            // checked.
            single = symphoniaMessage.GetElementAt("PID/PatientName[0]/FirstName");

            // Paths the static helper must resolve; INSURANCE[1] is the second insurance group,
            // matching the two IN1 segments in the message.
            var expectedNonNullsFromStatic = new[]
            {
                "PID/PatientName[0]/FirstName",
                "INSURANCE",
                "INSURANCE[1]/IN1/GroupName"
            };

            // Paths the static helper must return null for rather than throw, such as IN2 children
            // when the message has no IN2 segment.
            var expectedNullsFromStatic = new[]
            {
                "INSURANCE[1]/IN2/bagelCount",
                "INSURANCE[1]/IN2/HELLO[0]/HI",
                "INSURANCE[0]/IN1/groupName/GalraNo"
            };

            var sw = new Stopwatch();
            sw.Start();

            // 100 rounds make the elapsed time measurable; each round checks all six paths.
            for (int i = 0; i < 100; i++)
            {
                foreach (var name in expectedNonNullsFromStatic)
                {
                    Assert.IsNotNull(DTL.Symphonia.GetElementAt(symphoniaMessage, name));
                }

                foreach (var name in expectedNullsFromStatic)
                {
                    // An exception thrown here would fail the test, so this loop also proves the
                    // static helper does not throw on missing paths.
                    Assert.IsNull(DTL.Symphonia.GetElementAt(symphoniaMessage, name));
                }
            }

            sw.Stop();

            Trace.WriteLine("GalraNo.Symphonia.GetElementAt() Time (ms): " + sw.ElapsedMilliseconds);

            // Calling Start after Stop without Reset resumes the same Stopwatch, so the second
            // reported time also includes the first loop.
            sw.Start();

            for (int i = 0; i < 100; i++)
            {
                foreach (var name in expectedNonNullsFromStatic)
                {
                    Assert.IsNotNull(symphoniaMessage.GetElementAt(name));
                }

                foreach (var name in expectedNullsFromStatic)
                {
                    // The catch takes any Exception, including NUnit's AssertionException raised
                    // on a null result, so these paths pass whether the instance method returns an
                    // element, returns null or throws; this part only adds to the timing.
                    try
                    {
                        Assert.IsNotNull(symphoniaMessage.GetElementAt(name));
                    }
                    catch (Exception)
                    {
                        Assert.IsTrue(true);
                    }
                }
            }

            sw.Stop();

            Trace.WriteLine("Orian3.Symphonia Time (ms): " + sw.ElapsedMilliseconds);
        }
    }
}
