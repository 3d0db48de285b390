using System;
using System.IO;
using System.Data;
using System.Reflection;
using System.Text.RegularExpressions;
using NUnit.Framework;
using Dravonix.Symphonia3;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Core.Configuration;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// Tests ClientFileProvider against a relative "Output" folder shared by every test in the
    /// fixture. The folder is emptied before each test, so each test's file counts see only its own
    /// output.
    /// </summary>
    [TestFixture]
    public class TestClientFileProvider
    {
        private AgentInfo agentInfo;
        private ClientFileProvider clientProvider;
        private string outputFolder = "Output";
        private string filePrefix = "export";

        /// <summary>
        /// The folder is created once when the fixture is built. Test_OutputFolder deletes it and
        /// depends on Start() to create it again.
        /// </summary>
        public TestClientFileProvider()
        {
            if (!Directory.Exists(outputFolder))
            {
                Directory.CreateDirectory(outputFolder);
            }
        }

        [SetUp]
        public void Init()
        {
            // A fresh AgentInfo is built for each test. Option changes made by one test, such as
            // the PHINMS or batch flags, are therefore dropped before the next test starts.
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName,
                new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                AgentBehaviorInfo.DirectionEnum.Send, AgentBehaviorInfo.DTLFormatEnum.GalraNo,
                AgentBehaviorInfo.ProcessingTypeEnum.HttpPost);

            //Required for all UnitTest:
            agentInfo.Options["Database_Query_Timeout"] = new NGValue(60);
            //Required for Client File Provider
            agentInfo.Options["Output"] = new NGValue(outputFolder);
            agentInfo.Options["Data_File_Extension"] = new NGValue("txt");
            agentInfo.Options["Data_File_Prefix"] = new NGValue(filePrefix);
            agentInfo.Options["Use_CR_LF_AS_SEG_Delimiter"] = new NGValue(false);
            // Setting this to 0 means the first numbered export in a test follows from a known
            // starting value.
            agentInfo.Options["Last_Exp_File_Num"] = new NGValue(0);
            //Required for ExclusiveSend Options
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            
            //Instantiate the Client File Provide, and empty out the Output folder
            clientProvider = new ClientFileProvider(agentInfo);

            // Leftover files are deleted after the provider is constructed. Every test can then
            // assert on exact counts from Directory.GetFiles.
            foreach (string curFile in Directory.GetFiles(outputFolder))
            {
                if (File.Exists(curFile))
                {
                    File.Delete(curFile);
                }
            }
        }

        /// <summary>
        /// Stop() releases any export file still held open. Without it, the next Init could fail to
        /// delete a locked file.
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            if (clientProvider != null)
            {
                clientProvider.Stop();
                clientProvider = null;
            }
        }

        [Test]
        public void Test_OutputFolder()
        {
            // The recursive delete also removes any files in the folder. The assert then proves
            // the folder is gone before Start() is expected to recreate it.
            Directory.Delete(outputFolder, true);
            Assert.IsFalse(Directory.Exists(outputFolder));

            //Formally called Open(), this methods internally calls
            //PrepareToSend() which ensures that the output folder exists
            //before Send() is called. This is the same method
            //invoked by the agent ClientAgent.cs.

            clientProvider.Start();

            Assert.IsTrue(Directory.Exists(outputFolder));
        }

        [Test]
        public void Test_FilePrefix()
        {
            clientProvider.Start();
            // The string cast picks the string overload of Send. A null message still produces
            // exactly one file, and that file carries the configured prefix.
            clientProvider.Send((string)null);//passing null will write an empty file
            clientProvider.Commit();

            DirectoryInfo outputFolderInfo = new DirectoryInfo(outputFolder);
            FileInfo[] fileList = outputFolderInfo.GetFiles();

            // Exactly one file is expected: one Send followed by one Commit yields a single
            // export.
            Assert.IsTrue(fileList.Length == 1);
            Assert.IsTrue(fileList[0].Name.StartsWith(filePrefix));
        }

        [Test]
        public void Test_Send()
        {
            string outputContent = "Testing single message file from Test_Send()";

            //Send a single message to the ExclusiveSend call to the client provider
            clientProvider.Start();
            clientProvider.Send(outputContent);
            clientProvider.Commit(); 

            //Ensure that the contents of the porvided single message
            //exist in the output file created by ExclusiveSend()
            string[] outputFolderFiles = Directory.GetFiles(outputFolder);

            //Confirm that the file was written into the output folder
            Assert.IsTrue(outputFolderFiles.Length == 1);

            //Confirm that the contents of the output file is correct
            Assert.IsTrue(File.ReadAllText(outputFolderFiles[0]) == outputContent);
        }
        
        /// <summary>
        /// Several Sends before one Commit must land in a single file, concatenated in send order
        /// with nothing added between them.
        /// </summary>
        [Test]
        public void Test_Send_MultipleMessagesInFile()
        {
            string[] outputContent =
            {
                "message1\r\n",
                "message2\r\n",
                "message3\r\n"
            };

            clientProvider.Start();
            foreach (string curText in outputContent)
            {
                clientProvider.Send(curText);
            }
            clientProvider.Commit();

            string[] outputFolderFiles = Directory.GetFiles(outputFolder);
            Assert.IsTrue(outputFolderFiles.Length == 1);

            // The file's text must equal the three strings joined in order. Any separator or
            // reordering fails the test.
            Assert.IsTrue(File.ReadAllText(outputFolderFiles[0]) ==
                outputContent[0] + outputContent[1] + outputContent[2]);
        }

        /// <summary>
        /// After Send and before Commit, the export file is held open by the provider. This test
        /// relies on that lock.
        /// </summary>
        [Test]
        public void Test_Send_ExclusiveAccess()
        {
            string contentToWrite = "Testing single message file from Test_Send()";

            //Send a single message to the ExclusiveSend call to the client provider
            clientProvider.Start();
            clientProvider.Send(contentToWrite);             

            //ExclusiveSend withholds the writing to the message file across
            //multiple steps, as a result calling File.ReadAllText() must throw
            //an exception.
            string[] outputFolderFiles = Directory.GetFiles(outputFolder);
            // The file already exists on disk before Commit; Send creates it.
            Assert.IsTrue(outputFolderFiles.Length == 1);

            try
            {
                File.ReadAllText(outputFolderFiles[0]);
                // This line is reached only if the read succeeds, which means the file was not
                // locked.
                Assert.Fail();
            }
            catch (IOException ioExec)
            {
                // The check matches the English text of the sharing-violation message. It depends
                // on the OS message language.
                Assert.IsTrue(ioExec.Message.IndexOf("because it is being used by another process") != -1);

                //Calling commit writes the provided data to the output file created by ExclusiveSend()
                clientProvider.Commit();

                //Ensure that the contents of the last message written by ExclusiveSend()
                //exist in the file created by ExclusiveSend()
                Assert.IsTrue(File.ReadAllText(outputFolderFiles[0]) == contentToWrite);
            }
        }

        /// <summary>
        /// The provider is rebuilt with CR/LF segment delimiting. The fixture's provider is kept
        /// aside and put back at the end.
        /// </summary>
        [Test]
        public void Test_Send_UsingCRLFAsSegmentDelimiter()
        {
            //Keep a reference to the original client provider instance
            ClientFileProvider originalClientProvider = clientProvider;

            //Instantiate a new Client File Provider that uses the Output folder
            //shared across the tests in the class.  The new clientProvider
            //will use the CR/LF instead of the 0x0d character as its separator
            //configured by the Use_CR_LF_AS_SEG_Delimiter.
            agentInfo.Options["Output"] = new NGValue(outputFolder);
            agentInfo.Options["Data_File_Extension"] = new NGValue("bin");
            agentInfo.Options["Data_File_Prefix"] = new NGValue(filePrefix);            
            agentInfo.Options["Use_CR_LF_AS_SEG_Delimiter"] = new NGValue(true);
            agentInfo.Options["Last_Exp_File_Num"] = new NGValue(1);
            // The new provider reads the options at construction, so the changed options take
            // effect only for this instance.
            clientProvider = new ClientFileProvider(agentInfo);

            //Load an HL7 message from resources
            Stream hl7ImportStream = Assembly.GetAssembly(typeof(HL7Import)).GetManifestResourceStream(
                "GalraNo.Interfaces.DTL.Definitions.oriondefinitions.HL7v25.pcf");

            MessageFactory s3Factory = new MessageFactory();
            s3Factory.LoadDefinition(hl7ImportStream);

            // The sample is parsed through the HL7 v2.5 definition. GetEncodedValue then
            // re-encodes it, and its segment delimiter is what the CR/LF option rewrites.
            IMessageElement msgGalraNo = s3Factory.Parse(
            "\r\n" +
            "MSH|^~\\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||\r\n" +            
            "EVN|P03|200507211327||||\r\n" +
            "PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M\r\n" +
            "PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|Intrf_UnitTests_1234|||||||||||<LastName>DFTP03|||||||||||||||||||||||||20101125||||||\r\n" +
            "FT1||<LastName>||201011251327^201011251327|201011201327|CG|99244^CBC^L^99244^^CPT|||1|2400|||||LM015X493UNQ|||622.1~616.10~622.1~616.10|Workflow_UnitTests_1234~36|36|2400|||99244|M1~M2~M3~M4\r\n" +
            "TQ1|||||||201011251330|201011251345|\r\n" +
            "ZCC||Intrf_UnitTests_1234|this is narrative|A|MO|L|2|prenbr1|20101125|20101125|2|Intrf_UnitTests_1234|11|Intrf_UnitTests_1234|||||5|ML|charge note field.\r\n" +
            "GT1|1|35815|Smith^John||12 Example Lane^^Sampletown^PA^00001|(555)555-0100|129-0106|19620601|M||01|173456789\r\n" +
            "IN1|1||2|SAMPLE CO.|^^^^|^^||5028BK||||20010101|20181231|||^^|SELF||^^^^||||||||||||||||HNHMOSRA|559319762-MS2|||||||||||||<LastName>\r\n" +
            "IN1|2||1|General One|34 Demo Avenue^^Demotown^PA^00002||||||||||F|Smith^John|SPS|19620601|12 Example Lane^^Sampletown^PA^00001|||||||||||||||||123456789|.0000||||||M||||||35815\r\n");

            //Extract the plain string for the HL7 message
            string hl7PlainText = msgGalraNo.GetEncodedValue();

            //Open the Client Provider and send the HL7 message
            //that utilizes pure CR segment delimiters
            clientProvider.Start();
            clientProvider.Send(hl7PlainText);
            
            //Ensure that the contents of the single message written
            //to the export folder is correct and reflects using
            //CRLF instead of CR as the segment delimiter.
            string[] outputFolderFiles = Directory.GetFiles(outputFolder);
            // One file exists even before Commit, because Send already created it.
            Assert.IsTrue(outputFolderFiles.Length == 1);
          
            //Commit
            clientProvider.Commit();
            clientProvider.Stop();

            //Ensure that the contents of the file differ from the original message
            string resultContents = File.ReadAllText(outputFolderFiles[0]);
            // The written text must differ from the encoded message. This shows the delimiters
            // were rewritten rather than copied.
            Assert.IsTrue(resultContents.CompareTo(hl7PlainText) != 0);
            
            //Using a regex match, ensure that the number of CR's in the
            //result is equal to the number of CRLF
            MatchCollection outputMatches = Regex.Matches(resultContents, "\r\n");
            // The expected count of 4 CR/LF pairs is tied to what the encoded message keeps from
            // the sample. Changing the sample or the definition changes this number.
            Assert.AreEqual(4, outputMatches.Count);

            //Reset the client provider back to its original settings
            clientProvider = originalClientProvider;
        }
       
        /// <summary>
        /// Export file names are the prefix, then a seven-digit number, then the extension. The
        /// number is one more than Last_Exp_File_Num. Example: a value of 1 gives
        /// export0000002.txt.
        /// </summary>
        [Test]
        public void Test_ExpFileNum()
        {
            string contentToWrite = "message\r\n";

            //Set the starting File Num to 1, and the Data_File_Prefix to filePrefix, so next file
            //should get a value of filePrefix0000002.txt
            agentInfo.Options["Last_Exp_File_Num"] = new NGValue(1);
            // Send is called without Start(). The output folder already exists from the fixture
            // constructor.
            clientProvider.Send(contentToWrite);
            clientProvider.Commit();

            //Last_Exp_File_Num should  be incremented to 2, so next file should get a value of filePrefix0000003.txt
            clientProvider.Send(contentToWrite);
            clientProvider.Commit();

            //# of files in Output folder should be 2, and the import number part of the file
            //should be 0000002 and 0000003 respectively.
            string[] outputFolderFiles = Directory.GetFiles(outputFolder);
            Assert.IsTrue(outputFolderFiles.Length == 2);
            // The exact-path comparison assumes GetFiles returns the two names in this order, with
            // a backslash separator.
            Assert.IsTrue(outputFolderFiles[0] == outputFolder + "\\" + filePrefix + "0000002.txt");
            Assert.IsTrue(outputFolderFiles[1] == outputFolder + "\\" + filePrefix + "0000003.txt");

            //Delete files
            foreach (string curFile in Directory.GetFiles(outputFolder))
            {
                File.Delete(curFile);
            }

            //Verify that when the Last_Exp_File_Num value exceeds max, it is set back to 1
            agentInfo.Options["Last_Exp_File_Num"] = new NGValue(9999999);
            clientProvider.Send(contentToWrite);
            clientProvider.Stop();

            Assert.IsTrue(agentInfo.Options["Last_Exp_File_Num"].GetInt32() == 1);
        }

        /// <summary>
        /// With batch protocol on, three Sends and one Commit still make a single file, wrapped in
        /// a batch header and trailer. Only the file count is checked here.
        /// </summary>
        [Test]
        public void Test_HL7BatchProtocol()
        {            
            //Send 3 messages to the Client Provider while the HL7 batch protocol is enabled
            //the export created by Commit() should include all messages sent.
            string contentToWrite = "message\r";

            //Reset the clientProvider back to the default file extension and the
            //output folder to be shared across the tests in the class.
            agentInfo.Options["Output"] = new NGValue(outputFolder);
            agentInfo.Options["Data_File_Extension"] = new NGValue("hl7");
            agentInfo.Options["Data_File_Prefix"] = new NGValue(filePrefix);
            agentInfo.Options["Use_CR_LF_AS_SEG_Delimiter"] = new NGValue(true);
            agentInfo.Options["Use_HL7_Batch_Protocol"] = new NGValue(true);
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Processing_Id"] = new NGValue("T");
            agentInfo.Options["Sending_Application"] = new NGValue("GalraNo Rosetta");
            agentInfo.Options["Sending_Facility"] = new NGValue("GalraNo");
            agentInfo.Options["Receiving_Application"] = new NGValue("QNet Exchange");
            agentInfo.Options["Receiving_Facility"] = new NGValue("QIO Warehouse");

            // A separate provider is built so that the batch options set above take effect. The
            // fixture's provider was built without them.
            ClientFileProvider curClientProvider = new ClientFileProvider(agentInfo);
            curClientProvider.Send(contentToWrite);
            curClientProvider.Send(contentToWrite);
            curClientProvider.Send(contentToWrite);
            curClientProvider.Commit();

            //HL7 batch header and footer should have been added to the
            //single file the client provider created in the export folder
            string[] outputFolderFiles = Directory.GetFiles(outputFolder);
            Assert.IsTrue(outputFolderFiles.Length == 1);
        }

        /// <summary>
        /// The layout mimics a PHINMS 2.x client under the temp folder: config, outgoing and
        /// filedescriptors.
        /// </summary>
        [Test]
        public void Test_PHINMS_Transport()
        {
            string sampleHL7 = "message\r";

            //Create PHINMS 2.x output directories
            string tempFolders = Path.GetTempPath() + "PHINMS2.1";

            string configFile_Path = Directory.CreateDirectory(tempFolders + @"\client\config\").FullName;
            string outgoingFile_Path = Directory.CreateDirectory(tempFolders + @"\client\outgoing\").FullName;
            string filedescriptorsFile_Path = Directory.CreateDirectory(tempFolders + @"\client\filedescriptors\").FullName;
             
            //Path of the PHINMS 2.x configuration file
            string configFileName = configFile_Path + "PHINMS.props";

            //Configure Agent Run-time options to activate the PHINMS Transport            
            agentInfo.Options["Use_HL7_Batch_Protocol"] = new NGValue(false);
            agentInfo.Options["PHINMS_FileTransportEnabled"] = new NGValue(true);
            // The properties file written below acts as the template for each descriptor. The
            // %recordId%, %payloadFile% and %destinationFilename% tokens in it are left as written
            // here.
            agentInfo.Options["PHINMS_PropertiesFilePath"] = new NGValue(configFileName);
            agentInfo.Options["PHINMS_FileDescriptorsDir"] = new NGValue(filedescriptorsFile_Path);
            //CAUTION - This output option must pointed to the PHINMS 2.x outgoing folder!!!!
            agentInfo.Options["Output"] = new NGValue(outgoingFile_Path);                        

            //If the PHINMS 2.x configuration file does not exist, create it
            if (!File.Exists(configFileName))
            {
                using (StreamWriter sw = File.CreateText(configFileName))
                {
                    sw.WriteLine("recordId=%recordId%");
                    sw.WriteLine("payloadFile=%payloadFile%");
                    sw.WriteLine("destinationFilename=%destinationFilename%");
                    sw.WriteLine("routeInfo=WIR_TRAN");
                    sw.WriteLine("service=wirTransfer");
                    sw.WriteLine("action=realtime");
                    sw.WriteLine("arguments=asdf");
                    sw.WriteLine("encryption=no");
                    sw.WriteLine("signature=no");
                    sw.WriteLine("publicKeyLdapAddress=directory.verisign.com");
                    sw.WriteLine("publicKeyLdapBaseDN=o=Centers for Disease Control and Prevention");
                    sw.WriteLine("publicKeyLdapDN=cn=cdc phinms");
                    sw.WriteLine("acknowledgementFile=c:\\\\PHINMS2.1\\\\client\\\\filesend_acks\\\\ack_wir_trn_%recordId%");
                }
            }

            //Create a client provider that will attribute the PHINMS file transport process
            ClientFileProvider clientProvider = new ClientFileProvider(agentInfo);

            //NG agent will call the following methods on the client provider
            clientProvider.Send(sampleHL7);
            clientProvider.Commit();

            //At this point, *.props and *.dat files should have been generated by the PHINMS File Path processing
            filedescriptorsFile_Path = filedescriptorsFile_Path.TrimEnd(new Char[] { '\\' });
            // The descriptor is named after the export number left in Last_Exp_File_Num after
            // Commit, with a .props extension.
            string filedescriptorsFile_NameNoExt = agentInfo.Options["Last_Exp_File_Num"].GetString();
            string filedescriptorsFile_Name = String.Format("{0}\\{1}.props", filedescriptorsFile_Path, filedescriptorsFile_NameNoExt);
            Assert.IsTrue(File.Exists(filedescriptorsFile_Name));

            //Files should have been copied over to the outgoing folder
            string[] outgoingFile_PHINMS = Directory.GetFiles(outgoingFile_Path);
            Assert.IsTrue(outgoingFile_PHINMS.Length > 0);

            //Clean-up created PHINMS files and folders
            if (Directory.Exists(tempFolders)) Directory.Delete(tempFolders, true);

            //Restore DB agent options back to defaults that were no part of the original test
            agentInfo.Options["PHINMS_FileTransportEnabled"] = new NGValue(false);
        }
        
        /// <summary>
        /// This simulates polling. Each outer pass does three unbatched Commits, then backdates
        /// ImmTrac_LastBatchDate by one interval and enables batching so that the next Commit
        /// flushes the batch.
        /// </summary>
        [Test]
        public void Test_ImmTracBatchProtocol()
        {
            //Create a root path for all ImmTrac test folders, and delete the previous set, if it exists
            string sampleImmTrac_HL7 = "MSH|^~\\&|GalraNo Rosetta|<ProviderImportCode>|TxImmTrac|TxDSHS|20111026181725664||VXU^V04|2782414855|P|2.4\r\n" +
                                       "PID|1||1^^^^PN||Patient^Test^A^^^^L||19710619|F||^Caucasian|56 Test Road^^Testburg^PA^00003||5555550101|5555550101|||||111110001|||||||||||N\r\n" +
                                       "PV1|1|O|||||1234567893^Sample MD^Alex|||||||||||||||||||||||||||||||||||||201109301559||||||59\r\n" +
                                       "RXA|0|3|20111026|20111026|||||00^New immunization record^NIP001|||||||||||CP|A\r\n";

            string tempFolders = Path.GetTempPath() + "ImmTrac";
            if (Directory.Exists(tempFolders)) Directory.Delete(tempFolders, true);

            //Create destination and output folders for ImmTrac testing
            string outputImmTracFolder_Path = Directory.CreateDirectory(tempFolders + @"\output\").FullName;
            string batchOutputImmTracFolder_Path = Directory.CreateDirectory(tempFolders + @"\batch\").FullName;

            //Set ImmTrac_LastBatchDate to today
            int immTrac_BatchInterval = 1;
            NGValue notBatched_BatchType = new NGValue(false);
            NGValue batched_BatchType = new NGValue(true);
            DateTime systemTodayDate = DateTime.Today;

            //Configure Agent Run-time options to simulate the ImmTrac Batch option
            agentInfo.Options["Use_HL7_Batch_Protocol"] = batched_BatchType;
            agentInfo.Options["Processing_Id"] = new NGValue("T");
            agentInfo.Options["Sending_Application"] = new NGValue("GalraNo Rosetta");
            agentInfo.Options["Sending_Facility"] = new NGValue("GalraNo");
            agentInfo.Options["Receiving_Application"] = new NGValue("TxImmTrac");
            agentInfo.Options["Receiving_Facility"] = new NGValue("TxDSHS");
            agentInfo.Options["ImmTrac_BatchOutputDir"] = new NGValue(batchOutputImmTracFolder_Path);
            agentInfo.Options["ImmTrac_BatchInterval"] = new NGValue(immTrac_BatchInterval);
            agentInfo.Options["ImmTrac_LastBatchDate"] = new NGValue(systemTodayDate.ToShortDateString());
            agentInfo.Options["Output"] = new NGValue(outputImmTracFolder_Path);

            ClientFileProvider clientProvider = new ClientFileProvider(agentInfo);

            //Open a loop that mimics polling intervals in which ImmTrac 
            //data is exported by batch processing
            string immTracProviderHL7;
            int sampleSendIterations1 = 2;
            int sampleSendIterations2 = 3;
            int sampleSendIterations3 = 2;
            for (int loopCnt1 = 0; loopCnt1 < sampleSendIterations1; loopCnt1++)
            {
                //Turn off the ImmTrac_BatchProtocolEnabled option in order to write files
                //created by the Commit() back to the output directory.
                agentInfo.Options["ImmTrac_BatchProtocolEnabled"] = notBatched_BatchType;
                for (int loopCnt2 = 0; loopCnt2 < sampleSendIterations2; loopCnt2++)
                {
                    //Create of unique HL7 VCR message per provider alphabet (i.e. Provider Id AAA, BBB, CCC etc...)
                    for (char providerCode = 'A'; providerCode <= 'Z'; providerCode++)
                    {
                        // Each letter is repeated to three characters. For example, 'B' becomes
                        // "BBB", giving 26 distinct sending facilities.
                        String providerImportCode = providerCode.ToString().PadRight(3, providerCode);
                        NGValue providerImportCode_Sending_Facility = new NGValue(providerImportCode);
                        agentInfo.Options["Sending_Facility"] = providerImportCode_Sending_Facility;
                        immTracProviderHL7 = sampleImmTrac_HL7.Replace("<ProviderImportCode>", providerImportCode);

                        for (int loopCnt3 = 0; loopCnt3 < sampleSendIterations3; loopCnt3++)
                        {                            
                            //ImmTrac ClientProvider will receive back a single concatenated
                            //HL7 message for each provider
                            clientProvider.Send(immTracProviderHL7);
                        }                        
                    }
                    clientProvider.Commit();
                }
                //Simulate the last batch date passing the ImmTrac Batch Provider interval
                agentInfo.Options["ImmTrac_LastBatchDate"] = new NGValue((systemTodayDate - TimeSpan.FromDays(immTrac_BatchInterval)).ToShortDateString());
                
                //Activate the Batch Processing option, such that calls to
                //commit write to the batch output directory.
                agentInfo.Options["ImmTrac_BatchProtocolEnabled"] = batched_BatchType;
                //Provider provider that has exceeded its Batch Interval should
                //output another file and 
                clientProvider.Commit();                
            }

            DateTime lastBatchDate = agentInfo.Options["ImmTrac_LastBatchDate"].GetDateTimeSafe();
            // After the batched Commit, the last batch date must be reset to today.
            Assert.IsTrue(lastBatchDate == systemTodayDate);

            string[] outputImmTracFolder_Files = Directory.GetFiles(outputImmTracFolder_Path);
            // The output folder must be empty at the end, because unbatched exports are moved to
            // its processed subfolder.
            Assert.IsTrue(outputImmTracFolder_Files.Length == 0);

            //Each loop of sampleSendIterations1 send for ImmTrac should have written one message containing
            //26 VCR HL7 message for the 3 sampleSendIterations2.
            string outputImmTracFolderProcessed_Path = outputImmTracFolder_Path.TrimEnd(new Char[] { '\\' }) + @"\processed";
            string[] outputImmTracFolderProcessed_Files = Directory.GetFiles(outputImmTracFolderProcessed_Path);
            // One processed file is expected per unbatched Commit: 2 outer passes × 3 Commits = 6.
            Assert.IsTrue(outputImmTracFolderProcessed_Files.Length == sampleSendIterations1 * sampleSendIterations2);

            //ImmTrac batch folder should contain 1 file for every loop of sampleSendIterations1
            string[] batchOutputImmTracFolder_Files = Directory.GetFiles(batchOutputImmTracFolder_Path);
            // The batch folder is expected to hold one file per provider per batched Commit: 2 ×
            // 26 = 52.
            Assert.IsTrue(batchOutputImmTracFolder_Files.Length == sampleSendIterations1 * 26);

            if (Directory.Exists(tempFolders)) Directory.Delete(tempFolders, true);
            agentInfo.Options["ImmTrac_BatchProtocolEnabled"] = notBatched_BatchType;
        }

        /// <summary>
        /// This uses the same polling simulation as the ImmTrac test, driven by the CAIR_* options,
        /// with 2 inner Commits per pass and one Send per provider.
        /// </summary>
        [Test]
        public void Test_CAIRBatchProtocol()
        {
            //Create a root path for all ImmTrac test folders, and delete the previous set, if it exists
            //CAUTION- this could set-up a folder named ImmTrac somewhere other than the Temp
            //folder.
            string sampleCAIR_HL7 = "MSH|^~\\&|GalraNo Rosetta|<SendingFacilityID>|CAIR|CAIR|20111026181725664||VXU^V04|2782414855|P|2.4\r\n" +                                    
                                    "PID|1||1^^^^PN||Patient^Test^A^^^^L||19710619|F||^Caucasian|56 Test Road^^Testburg^PA^00003||5555550101|5555550101|||||111110001|||||||||||N\r\n" +
                                    "PV1|1|O|||||1234567893^Sample MD^Alex|||||||||||||||||||||||||||||||||||||201109301559||||||59\r\n" +
                                    "RXA|0|3|20111026|20111026|||||00^New immunization record^NIP001|||||||||||CP|A\r\n";

            string tempFolders = Path.Combine(Path.GetTempPath(), "CAIR");
            if (Directory.Exists(tempFolders)) Directory.Delete(tempFolders, true);

            //Create destination and output folders for ImmTrac testing
            string outputFolder_Path = Directory.CreateDirectory(Path.Combine(tempFolders, "output")).FullName;
            string batchOutputFolder_Path = Directory.CreateDirectory(Path.Combine(tempFolders, "batch")).FullName;

            //Set ImmTrac_LastBatchDate to today
            int batchIntervalOption = 1;
            NGValue receivingApp_CAIR = new NGValue("CAIR");
            NGValue notBatched_BatchType = new NGValue(false);
            NGValue batchedBatchType = new NGValue(true);
            DateTime systemTodayDate = DateTime.Today;

            //Configure Agent Run-time options to simulate the ImmTrac Batch option
            agentInfo.Options["Use_HL7_Batch_Protocol"] = batchedBatchType;
            agentInfo.Options["Processing_Id"] = new NGValue("T");
            agentInfo.Options["Sending_Application"] = new NGValue("GalraNo Rosetta");
            agentInfo.Options["Sending_Facility"] = new NGValue("GalraNo");            
            agentInfo.Options["Receiving_Application"] = receivingApp_CAIR;
            agentInfo.Options["Receiving_Facility"] = receivingApp_CAIR;
            agentInfo.Options["CAIR_BatchOutputDir"] = new NGValue(batchOutputFolder_Path);
            agentInfo.Options["CAIR_BatchInterval"] = new NGValue(batchIntervalOption);
            agentInfo.Options["CAIR_LastBatchDate"] = new NGValue(systemTodayDate.ToShortDateString());
            agentInfo.Options["Output"] = new NGValue(outputFolder_Path);

            ClientFileProvider clientProvider = new ClientFileProvider(agentInfo);

            //Open a loop that mimics polling intervals in which ImmTrac 
            //data is exported by batch processing
            String sampleCAIR_HL7_providerMessage;
            int sampleSendIterations1 = 2;
            int sampleSendIterations2 = 2;
            int sampleSendIterations3 = 1;
            for (int loopCnt1 = 0; loopCnt1 < sampleSendIterations1; loopCnt1++)
            {
                //Turn off the CAIR_BatchProtocolEnabled option in order to write files
                //created by the Commit() back to the output directory.                              
                agentInfo.Options["CAIR_BatchProtocolEnabled"] = notBatched_BatchType;

                for (int loopCnt2 = 0; loopCnt2 < sampleSendIterations2; loopCnt2++)
                {
                    //Create of unique HL7 VCR message per provider alphabet (i.e. Provider Id AAA, BBB, CCC etc...)
                    for (char providerCode = 'A'; providerCode <= 'Z'; providerCode++)
                    {
                        String providerImportCode_Char = providerCode.ToString().PadRight(3, providerCode);
                        NGValue providerCode_Sending_Facility = new NGValue(providerImportCode_Char);
                        agentInfo.Options["Sending_Facility"] = providerCode_Sending_Facility;
                        sampleCAIR_HL7_providerMessage = sampleCAIR_HL7.Replace("<SendingFacilityID>", providerImportCode_Char);

                        for (int loopCnt3 = 0; loopCnt3 < sampleSendIterations3; loopCnt3++)
                        {
                            //ImmTrac ClientProvider will receive back a single concatenated
                            //HL7 message for each provider
                            clientProvider.Send(sampleCAIR_HL7_providerMessage);
                        }
                    }
                    clientProvider.Commit();
                }
                //Simulate the last batch date passing the ImmTrac Batch Provider interval
                agentInfo.Options["CAIR_LastBatchDate"] = new NGValue((systemTodayDate - TimeSpan.FromDays(batchIntervalOption)).ToShortDateString());

                //Activate the Batch Processing option, such that calls to
                //commit write to the batch output directory.
                agentInfo.Options["CAIR_BatchProtocolEnabled"] = batchedBatchType;
                //Provider provider that has exceeded its Batch Interval should
                //output another file and 
                clientProvider.Commit();
            }

            //It is imperitive to set the BatchProvider option to false in order
            //to prevent the Clean() method from settings its Last_Batch_Date to
            //the current date.
            agentInfo.Options["CAIR_BatchProtocolEnabled"] = notBatched_BatchType;
            // Batching was switched off just above, so reading the date here checks the value the
            // last batched Commit left.
            DateTime lastBatchDate = agentInfo.Options["CAIR_LastBatchDate"].GetDateTimeSafe();
            Assert.IsTrue(lastBatchDate == systemTodayDate);

            string[] outputFolder_Files = Directory.GetFiles(outputFolder_Path);
            Assert.IsTrue(outputFolder_Files.Length == 0);

            //Each loop of sampleSendIterations1 send for ImmTrac should have written one message containing
            //26 VCR HL7 message for the X sampleSendIterations2.
            string outputImmTracFolderProcessed_Path = outputFolder_Path.TrimEnd(new Char[] { '\\' }) + @"\processed";
            string[] outputImmTracFolderProcessed_Files = Directory.GetFiles(outputImmTracFolderProcessed_Path);
            // 2 outer passes × 2 Commits = 4 processed files.
            Assert.IsTrue(outputImmTracFolderProcessed_Files.Length == sampleSendIterations1 * sampleSendIterations2); 

            //ImmTrac batch folder should contain 1 file for every loop of sampleSendIterations1
            string[] batchOutputImmTracFolder_Files = Directory.GetFiles(batchOutputFolder_Path);
            // 2 batched Commits × 26 providers = 52 batch files.
            Assert.IsTrue(batchOutputImmTracFolder_Files.Length == sampleSendIterations1 * 26);

            if (Directory.Exists(tempFolders)) Directory.Delete(tempFolders, true);
        }
    }
}
