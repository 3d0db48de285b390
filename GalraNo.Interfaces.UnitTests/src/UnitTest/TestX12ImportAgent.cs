/*
 * NUnit fixture that drives an X12 import agent by acting as the agent's own transport. RunAgent
 * uses reflection to call a non-public AgentFactory method that builds a business-logic agent with
 * this fixture passed in as its ITransportProvider. SendMessage then raises connect, receive and
 * disconnect events that carry the prepared X12 text. The test sets the shared agentInfo and
 * message fields before each RunAgent call. SetUp deletes test patients, TearDown disposes
 * agentInfo and its log writer, and fixture teardown stops logging.
 */
using System;
using System.Reflection;
using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Config.Collections;
using GalraNo.Config.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.IREMUpgrade;
using GalraNo.Interfaces.Installation;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestX12ImportAgent : ITransportProvider
    {
        /// <summary>
        /// Raw X12 text for the next RunAgent call. SendMessage rewrites it in place, so it must be
        /// assigned before every run.
        /// </summary>
        private string message;
        private AgentInfo agentInfo = null;
        private LogWriter defaultLogger = null;

        public bool SupportsAck
        {
            get { return true; }
        }

        /// <summary>
        /// Start and Stop only write a trace through agentInfo, so they rely on agentInfo being
        /// assigned before the agent calls them.
        /// </summary>
        public void Start()
        {
            agentInfo.Trace("Start()");
        }

        public void Stop()
        {
            agentInfo.Trace("Stop()");
        }

        /// <summary>
        /// Send, Receive and Commit do nothing. Messages reach the agent only through the OnReceive
        /// event raised in SendMessage.
        /// </summary>
        public void Send(string message)
        {
        }

        public string Receive()
        {
            return "";
        }

        public void Commit()
        {
        }

        /// <summary>
        /// These three events are subscribed by the agent built in RunAgent and raised in turn by
        /// SendMessage.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;

        public event EventHandler<ConnectEventArgs> OnConnect;

        public event EventHandler<ConnectEventArgs> OnDisconnect;


        /// <summary>
        /// Init deletes patients stored under this name before each test.
        /// </summary>
        private string lastName = Environment.MachineName;
        /// <summary>
        /// Type names passed to CreateAgent as its first two arguments, the BLL name first and the
        /// DTL name second.
        /// </summary>
        private string dtl = "GalraNo.Interfaces.DTL.X12Import";
        private string bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTImport";

        /// <summary>
        /// Logging is started only if it is not already running, so it is set up once for the run.
        /// Turning off the exception GUI keeps failures out of interactive dialogs.
        /// </summary>
        public TestX12ImportAgent()
        {
            if (!Logger.Logging)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                defaultLogger = new TextLogWriter("TestX12ImportAgent", "TestX12ImportAgent.txt");
                Logger.StartLogging(defaultLogger);
                Helpers.SetLogLevel();
            }
        }

        private void RunAgent()
        {
            //create the agent
            MethodInfo mi = typeof(AgentFactory).GetMethod("CreateAgent", BindingFlags.Static | BindingFlags.NonPublic, null, new Type[] { typeof(String), typeof(String), typeof(ITransportProvider), typeof(AgentInfo) }, null);
            // Looks up the static non-public CreateAgent(string, string, ITransportProvider,
            // AgentInfo). If that signature changes, mi is null and this call throws. Passing this
            // makes the fixture the agent's transport.
            IBusinessLogicLayer bllagent = (IBusinessLogicLayer)mi.Invoke(null, new object[] { bll, dtl, this, agentInfo });
            // The message is delivered between Start and Stop so that it arrives while the agent
            // is running.
            bllagent.Start();
            SendMessage();
            bllagent.Stop();
        }

        private void SendMessage()
        {
            // Each event is raised only if something subscribed to it. Connect and disconnect pass
            // null event args.
            if(OnConnect != null)
                OnConnect(this, null);//simulate connection
            
            if(OnReceive != null)
            {
                // The <LastName> placeholder is filled from Helpers.LastName, then GUIDs are
                // injected. Because the field itself is overwritten, the rewritten text is the one
                // the agent sees.
                message = message.Replace("<LastName>", Helpers.LastName);
                message = Helpers.InjectGuids(message);
                OnReceive(this, new ProviderEventArgs(message, ""));//simulate message coming in
            }

            if(OnDisconnect != null)
                OnDisconnect(this, null);//simulate disconnect
        }
     
        [NUnit.Framework.SetUp]
        public void Init()
        {
            // Clearing matching patients before each test keeps earlier runs from changing the
            // match and create results.
            DBHelpers.RemovePatient(lastName);
        }

        [NUnit.Framework.TearDown]
        public void TearDown()
        {
            // The null check keeps TearDown from failing when a test never assigned agentInfo.
            // Clearing the field afterwards stops a second dispose.
            if(agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }

        [NUnit.Framework.TestFixtureTearDown]
        public void ExitTestSuite()
        {
            Logger.StopLogging(120000);
        }
        
        
        [NUnit.Framework.Test]
        public void Run_X12Import()
        {
            // The flag is set from the database type. On any type other than Sql2005 the whole
            // body is skipped, and the test passes without asserting anything.
            bool Sql2005Database = false;

            agentInfo = Helpers.InitExistingAgent("UnitTests_834_Import");
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {                
                if (dbClient.DBType == GalraNo.Data.DatabaseType.Sql2005)
                {
                    Sql2005Database = true;      
                }
            }

            if (Sql2005Database)
            {
                // For the 834 run, person-payer matching uses effective date and plan number but
                // not policy number, patients may be created, and partial DOB matching is off.
                agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = new NGValue("Yes");
                agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = new NGValue("No");
                agentInfo.Options["Use_Plan_Number_Match_PersonPayer"] = new NGValue("Yes");
                agentInfo.Options["Create_Patient"] = new NGValue("Yes");

                agentInfo.Options["X12_Use_Partial_DOB_Match"] = new NGValue("No");
                // 382396958 is the sender ID in this message's ISA and N1 segments, so the
                // override flag applies to the payer mapped from it.
                SetDispOverridePolNbrInd("382396958", "N");

                Helpers.SetPrimaryMatchId(agentInfo);

                // One 834 transaction holding five INS member loops. The assertion below expects
                // one success for this single message.
                message = "ISA*00*          *00*          *ZZ*382396958      *ZZ*GALRANO        *080118*0824*U*00401*000000002*0*P*:~GS*BE*382396958*GALRANO*20080118*0824*2*X*004010X095A1~ST*834*000000002~BGN*00*20080118082440*20080118*082440*ES***2~N1*P5*EXAMPLE HEALTH PLAN INC*FI*382396958~N1*IN*GVHP*FI*382396958~INS*Y*18*001*AI*A***FT~REF*0F*00030118100~REF*1L*000230;UAH~REF*23*00030118100~DTP*356*D8*20080101~NM1*IL*1*<LastName>*ADAM*L***34*900000001~PER*IP**HP*6165550101*WP*6165550102~N3*100 MAIN ST SW~N4*GRAND RAPIDS*MI*49507~DMG*D8*19450623*M*U~HD*001**HMO*GVHP*FAM~DTP*303*D8*20080117~DTP*348*D8*20080101~LX*1~NM1*P3*2*KENTWOOD HEALTH*******25~N4*GRAND RAPIDS*MI*495087557~PER*IC**TE*6165348323~INS*Y*18*025*AI*A***FT~REF*0F*00030137100~REF*1L*00100A;YAZ~REF*23*00030137100~DTP*356*D8*20080102~NM1*IL*1*<LastName>*BETH*C***34*900000002~PER*IP**HP*6165550103*WP*6165550104~N3*200 OAK ST SE~N4*KENTWOOD*MI*49548~DMG*D8*19500803*F*U~HD*025**HMO*GVHP*ESP~DTP*303*D8*20080117~DTP*348*D8*20080102~LX*1~NM1*P3*2*WYOMING HEALTH*******25~N4*WYOMING*MI*49509~PER*IC**TE*6165321100~INS*Y*18*001*AI*A***FT~REF*0F*00030612600~REF*1L*00150A;MAJ~REF*23*00030612600~DTP*356*D8*20070401~NM1*IL*1*<LastName>*CARL*K***34*900000003~PER*IP**HP*6165550105*WP*6165550106~N3*300 ELM AVE SW~N4*BYRON CENTER*MI*493158910~DMG*D8*19590827*M*M~HD*001**HMO*GVHP*FAM~DTP*303*D8*19990701~DTP*348*D8*20070401~LX*1~NM1*P3*2*JENISON HEALTH*******25~N4*JENISON*MI*49428~PER*IC**TE*6164573830~INS*N*19*024*AI*A~REF*0F*00030612600~REF*1L*00150A;MAJ~REF*23*00030612612~DTP*356*D8*20070401~DTP*357*D8*20080131~NM1*IL*1*<LastName>*DANA*R***34*900000004~PER*IP**HP*6165550105*WP*6165550106~N3*300 ELM AVE SW~N4*BYRON CENTER*MI*493158910~DMG*D8*19890117*F~HD*024**HMO*GVHP~DTP*303*D8*20080117~DTP*348*D8*20070401~DTP*349*D8*20080131~LX*1~NM1*P3*2*JENISON HEALTH*******25~N4*JENISON*MI*49428~PER*IC**TE*6164573830~INS*N*19*025*AI*A~REF*0F*00030612600~REF*1L*00150A;S82~REF*23*00030612612~DTP*356*D8*20080201~NM1*IL*1*<LastName>*DANA*R***34*900000004~PER*IP**HP*6165550105*WP*6165550106~N3*300 ELM AVE SW~N4*BYRON CENTER*MI*493158910~DMG*D8*19890117*F~HD*025**HMO*GVHP~DTP*303*D8*20080117~DTP*348*D8*20080201~LX*1~NM1*P3*2*JENISON HEALTH*******25~N4*JENISON*MI*49428~PER*IC**TE*6164573830~SE*92*000000002~GE*1*2~IEA*1*000000002~\r\n";
                RunAgent();
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);


                // A fresh agentInfo replaces the 834 one. Its metrics therefore count only the
                // three 271 runs that follow.
                agentInfo = Helpers.InitExistingAgent("UnitTests_271_Import");
                agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = new NGValue("No");
                agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = new NGValue("No");
                agentInfo.Options["Use_Plan_Number_Match_PersonPayer"] = new NGValue("No");
                agentInfo.Options["Create_Patient"] = new NGValue("No");
                // For the 271 runs, all three person-payer match keys are off, patient creation
                // starts off, and partial DOB matching is on. The payer override flag is switched
                // to Y.
                agentInfo.Options["X12_Use_Partial_DOB_Match"] = new NGValue("Yes");
                SetDispOverridePolNbrInd("382396958", "Y");

                Helpers.SetPrimaryMatchId(agentInfo);

                // First 271: subscriber EVAN with a REF*SY identifier, sent while Create_Patient
                // is No.
                message = "ISA*00*          *00*          *ZZ*Sender Code    *ZZ*HIPNY          *060927*1032*U*00401*999999999*0*P*:~GS*HB*Sender Code*HIP_CBMG*20060927*1032*999999999*X*004010X092A1~ST*271*999999999~BHT*0022*11*999999999*20060927*1032~HL*1**20*1~NM1*PR*2******PI*1009~HL*2*1*21*1~NM1*1P*1******PI*Not applicable, just for demographic import, not real 270~HL*3*2*22*0~NM1*IL*1*<LastName>*EVAN****MI*<LastName>06168351601~REF*SY*900000005~N3*400 MAPLE AVE~N4*STATEN ISLAND*NY*10312~PER*IC**TE*7185550107~DMG*D8*19730101*M~EB*D**30~LS*2120~NM1*P3*1*Jordan**Sample***SV*8CE40802-4BB8-427F-80BE-8BEF2C3C6D7D~LE*2120~SE*18*999999999~GE*1*999999999~IEA*1*999999999~\r\n";
                RunAgent();
                //No patient should be created or updated

                message = "ISA*00*          *00*          *ZZ*Sender Code    *ZZ*HIPNY          *060927*1032*U*00401*999999999*0*P*:~GS*HB*Sender Code*HIP_CBMG*20060927*1032*999999999*X*004010X092A1~ST*271*999999999~BHT*0022*11*999999999*20060927*1032~HL*1**20*1~NM1*PR*2******PI*1009~HL*2*1*21*1~NM1*1P*1******PI*Not applicable, just for demographic import, not real 270~HL*3*2*22*0~NM1*IL*1******MI*<LastName>06168351601~HL*4*3*23*0~NM1*03*1*<LastName>*FAYE****MI*06168351602~N3*400 MAPLE AVE~N4*STATEN ISLAND*NY*10312~PER*IC**TE*7185550107~DMG*D8*19770121*F~EB*D**30~LS*2120~NM1*P3*1*Jordan**Sample***SV*8CE40802-4BB8-427F-80BE-8BEF2C3C6D7D~LE*2120~SE*19*999999999~GE*1*999999999~IEA*1*999999999~\r\n";
                // Second 271: the subscriber NM1 has no name, and the person data sits in a
                // dependent loop (HL level 23) for FAYE.
                RunAgent();
                //Patient should be created

                agentInfo.Options["Create_Patient"] = new NGValue("Yes");
                // Third run resends the first 271 message with patient creation on and person
                // updates off.
                agentInfo.Options["Update_Person"] = new NGValue("No");
                message = "ISA*00*          *00*          *ZZ*Sender Code    *ZZ*HIPNY          *060927*1032*U*00401*999999999*0*P*:~GS*HB*Sender Code*HIP_CBMG*20060927*1032*999999999*X*004010X092A1~ST*271*999999999~BHT*0022*11*999999999*20060927*1032~HL*1**20*1~NM1*PR*2******PI*1009~HL*2*1*21*1~NM1*1P*1******PI*Not applicable, just for demographic import, not real 270~HL*3*2*22*0~NM1*IL*1*<LastName>*EVAN****MI*<LastName>06168351601~REF*SY*900000005~N3*400 MAPLE AVE~N4*STATEN ISLAND*NY*10312~PER*IC**TE*7185550107~DMG*D8*19730101*M~EB*D**30~LS*2120~NM1*P3*1*Jordan**Sample***SV*8CE40802-4BB8-427F-80BE-8BEF2C3C6D7D~LE*2120~SE*18*999999999~GE*1*999999999~IEA*1*999999999~\r\n";
                RunAgent();

                // Three RunAgent calls on this agentInfo are expected to give three successes and
                // send nothing to the holding tank.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 3);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            }
        }

        /// <summary>
        /// Opens its own DatabaseClient from DBInfo, separate from any agent. It maps an external
        /// payer ID under external system 2210 to the internal payer ID, then sets that payer's
        /// disp_override_pol_nbr_ind.
        /// </summary>
        public static void SetDispOverridePolNbrInd(string extPayerID, string value)
        {
            using (DatabaseClient dbClient = new DatabaseClient(new InstanceMgr("DBHelpers"), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password))
            {
                Guid payerID = Guid.Empty;
                NGValue val = dbClient.ExecuteSmartValue("SELECT internal_rec_id FROM intrf_payer_mstr WHERE external_system_id = '2210' AND external_rec_id  = @extPayerID", new SmartParam("@extPayerID", extPayerID));
                // If no mapping row returns a GUID, nothing is updated and no error is raised.
                if (val.IsGUID)
                {
                    payerID = val.GetSysGuid();
                    string query = "update payer_mstr set disp_override_pol_nbr_ind = @value where payer_id = @payerID";
                    dbClient.ExecuteNonQuery(query, new SmartParam("@value", value), new SmartParam("@payerID", payerID));
                }
            }
        }
    }
}
