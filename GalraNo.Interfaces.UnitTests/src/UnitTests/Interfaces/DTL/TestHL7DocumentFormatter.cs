/*
 * Tests HL7DocumentFormatter by building MDM T02 messages from a test patient record that holds
 * documents, then checking the OBX observations it writes or the exceptions it throws. One
 * AgentInfo, one Symphonia message factory and one formatter are created per fixture. Each test
 * first rewrites the agent options for the RP carrier or the ED carrier. RP writes a file and puts
 * its path in Pointer; ED puts the document into the Data element. The test then adds documents
 * through the nested IRemBuilder, creates an empty MDMT02 message and calls Format. The builder's
 * record is reset before every test, and inside loops, because a record with more than one
 * document must make Format throw. Cross-reference tests use a Rhino Mocks ICrossReferenceManager
 * and verify the exact lookup made.
 */
using System;
using System.Collections;
using System.IO;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Core.Configuration;
using Dravonix.Symphonia3;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Core.Xml;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    /// <summary>
    /// All fixture state lives in fields that are created once in TestFixtureSetUp. Options that
    /// one test sets on agentInfo therefore stay in place for later tests until a setup helper
    /// overwrites the same keys.
    /// </summary>
    [TestFixture]
    public class TestHL7DocumentFormatter
    {
        /// <summary>
        /// This shared formatter is built with agentInfo alone. Tests that must observe
        /// cross-reference lookups build their own formatter with a mock manager.
        /// </summary>
        HL7DocumentFormatter documentFormatter;
        AgentInfo agentInfo;
        Symphonia symphonia;
        private IRemBuilder iRemBuilder;
        
        /// <summary>
        /// Holds one EZiREM record at a time and adds document nodes to it. Reset replaces the
        /// whole record, which is the only way here to drop documents added earlier.
        /// </summary>
        class IRemBuilder
        {
            EZiREM iRem;
            AgentInfo agentInfo;
        
            /// <summary>
            /// agentInfo must be stored before Reset, because Reset passes it to the new EZiREM.
            /// Calling Reset here makes IRem usable at once.
            /// </summary>
            public IRemBuilder(AgentInfo agentInfo)
            {
                this.agentInfo = agentInfo;
                Reset();
            }
        
            public void AddOneDocument()
            {
                AddOneDocumentForContentType("ASC", "PATIENT_DOCUMENTS");
            }

            /// <summary>
            /// Creates a new document node under the encounter path and fills its fields. Content
            /// is the Base64 of a fixed sentence, encoded with the system default code page, and
            /// each call gets a fresh Guid as its id. The source name "thefile.dat" supplies the
            /// "dat" extension that the RP tests expect in the saved file name.
            /// </summary>
            public void AddOneDocumentForContentType(string contentType, string sourceTable)
            {
                EZNode documentNode = iRem.CreateNode("/iREM/encounters/encounter/documents/document");
        
                documentNode.SetNodeValue("content", Convert.ToBase64String(System.Text.Encoding.Default.GetBytes("This is a Document")));
                documentNode.SetNodeValue("date", DateTime.Now.ToString());
                documentNode.SetNodeValue("contentType", contentType);
                documentNode.SetNodeValue("sourceTable", sourceTable);
                // The ED Base64 and MultipartMimeFullBase64 assertions expect this description as
                // the second component of ObservationIdentifier, giving "^DBHelpers 1".
                documentNode.SetNodeValue("description", "DBHelpers 1");
                documentNode.SetNodeValue("id", Guid.NewGuid());
                documentNode.SetNodeValue("source", "thefile.dat");
            }
            
            /// <summary>
            /// Adds two documents through iREMHelpers, so the record holds more than one; Format
            /// must reject that case.
            /// </summary>
            public void AddMultipleDocuments(string[] strings)
            {
                iREMHelpers.AddDocument(iRem);
                iREMHelpers.AddDocument(iRem);
            }
            
            /// <summary>
            /// Adds a helper document and then overwrites its contentType through the
            /// //documents/document path. "TGIF" is in neither applicationContentTypes nor
            /// imageContentTypes.
            /// </summary>
            public void AddOneDocumentWithUnknownContentType()
            {
                iREMHelpers.AddDocument(iRem);
                iRem.SetNodeValue("//documents/document/contentType", "TGIF");
            }
            
            /// <summary>
            /// PATIENT_IMAGES is the source table that CallsImageCrossReference expects to lead to
            /// the Image cross-reference type. PATIENT_DOCUMENTS, used by AddOneDocument, leads to
            /// Document.
            /// </summary>
            public void AddOneImageDocument()
            {
                AddOneDocumentForContentType("GIF", "PATIENT_IMAGES");
            }
        
            /// <summary>
            /// Builds a fresh record and loads a test patient under two new Guids, discarding any
            /// documents added since the last reset.
            /// </summary>
            public void Reset()
            {
                iRem = new EZiREM(agentInfo);
                iREMHelpers.LoadTestPatient(iRem, Guid.NewGuid(), Guid.NewGuid());
            }
        
            public EZiREM IRem { get { return iRem; } }
        }
        
        /// <summary>
        /// Runs once for the whole fixture. Database settings come from the DBInfo singleton. The
        /// builder, the Symphonia factory and the shared formatter all use this one AgentInfo, so
        /// its Options collection is how each test configures the formatter.
        /// </summary>
        [TestFixtureSetUp]
        public void TestFixtureSetUp()
        {
            DBInfo dbSettings = DBInfo.Instance;
            agentInfo = new AgentInfo("TestHL7DocumentFormatter",
                                              "Document Export IHE",
                                              new SubClassAgentOptions(),
                                              dbSettings.DSN,
                                              dbSettings.Login,
                                              dbSettings.Password,
                                              null, 
                                              AgentBehaviorInfo.DirectionEnum.Destination, 
                                              AgentBehaviorInfo.DTLFormatEnum.None, 
                                              AgentBehaviorInfo.ProcessingTypeEnum.ConversionOnly);
            agentInfo.Options["Database_Query_Timeout"] = new GalraNo.Core.NGValue("60");
            
            iRemBuilder = new IRemBuilder(agentInfo);
            symphonia = CreateSymphonia();
            documentFormatter = new HL7DocumentFormatter(agentInfo);
        }
        
        /// <summary>
        /// Runs before each test, so every test starts from a record that has a patient and no
        /// documents.
        /// </summary>
        [SetUp]
        public void TestSetUp()
        {
            iRemBuilder.Reset();
        }
        
        /// <summary>
        /// Creates a message factory from the HL7v25.pcf definition. Calling
        /// CreateMessage("MDMT02") on its factory gives the empty message that each test passes to
        /// Format.
        /// </summary>
        Symphonia CreateSymphonia()
        {
            return new Symphonia(agentInfo, "HL7v25.pcf");
        }
        
        /// <summary>
        /// Disposes the shared AgentInfo once every test in the fixture has run.
        /// </summary>
        [TestFixtureTearDown]
        public void TestFixtureTearDown()
        {
            agentInfo.Dispose();
            agentInfo = null;
        }
        
        /// <summary>
        /// ExpectedException requires exactly System.Exception and the full message text. A
        /// subclass or any change in wording fails the test.
        /// </summary>
        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage="This HL7 Document Formatter does not support more than one document per iRem.")]
        public void ThrowsForMoreThanOneDocument()
        {
            // The RP options are set so that carrier and path settings are valid and the only
            // unusual input is the second document.
            SetupMdmT02AgentThatUsesRp();            
            iRemBuilder.AddMultipleDocuments(applicationContentTypes);
                                                           
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
        }
        
        [Test]
        public void CallsDocumentCrossReference()
        {
            SetupMdmT02AgentThatUsesRp();
            // The mock records calls. The test fails at VerifyAllExpectations unless Format made
            // the expected lookup.
            ICrossReferenceManager crossReferenceManager = MockRepository.GenerateMock<ICrossReferenceManager>();                    
            
            iRemBuilder.AddOneDocument();
            
            // The expectation must be set after the document is added, because it needs that
            // document's generated id.
            SetupDocumentCrossReferenceExpectation(crossReferenceManager, iRemBuilder.IRem);
                                                
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
            // A separate formatter is built here so the mock takes the place of the
            // cross-reference manager. The shared documentFormatter would not reach the mock.
            HL7DocumentFormatter doc = new HL7DocumentFormatter(agentInfo, crossReferenceManager);
            doc.Format(hl7Message, iRemBuilder.IRem);
            
            crossReferenceManager.VerifyAllExpectations();        
        }
        
        /// <summary>
        /// Expects one GetGuidXrefIntID call with the document id as a Guid string and the Document
        /// type, and answers 123. Rhino Mocks matches the arguments by equality, so any other id
        /// string or type leaves the expectation unmet.
        /// </summary>
        void SetupDocumentCrossReferenceExpectation(ICrossReferenceManager crossReferenceManager, 
                                                    EZiREM iRem)
        {
            Guid documentId = iRemBuilder.IRem.GetNodeGuid("//documents/document/id");
                                                                        
            crossReferenceManager
                .Expect(xref => xref.GetGuidXrefIntID(documentId.ToString(), CrossReferenceManager.CrossReferenceType.Document))
                .Return(123);        
        }
        
        [Test]
        public void CallsImageCrossReference()
        {
            SetupMdmT02AgentThatUsesRp();
            ICrossReferenceManager crossReferenceManager = MockRepository.GenerateMock<ICrossReferenceManager>();
            
            iRemBuilder.AddOneImageDocument();        
            SetupImageCrossReferenceExpectation(crossReferenceManager, iRemBuilder.IRem);
                                                
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
            HL7DocumentFormatter doc = new HL7DocumentFormatter(agentInfo, crossReferenceManager);
            doc.Format(hl7Message, iRemBuilder.IRem);
            
            crossReferenceManager.VerifyAllExpectations();        
        }

        /// <summary>
        /// Same as the document expectation but with the Image type. CallsImageCrossReference and
        /// the CRH test both use it.
        /// </summary>
        void SetupImageCrossReferenceExpectation(ICrossReferenceManager crossReferenceManager, 
                                                 EZiREM iRem)
        {
            Guid documentId = iRemBuilder.IRem.GetNodeGuid("//documents/document/id");
                                                                        
            crossReferenceManager
                .Expect(xref => xref.GetGuidXrefIntID(documentId.ToString(), CrossReferenceManager.CrossReferenceType.Image))
                .Return(123);        
        }
        
        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage="Cannot determine the type of cross reference for table type CRH")]
        public void ThrowsForUnableToResolveCrossReferenceType()
        {
            // Both the content type and the source table are CRH, so the expected message fits
            // whichever of the two the formatter uses. The Image expectation set below is never
            // checked, because the exception ends the test before VerifyAllExpectations runs.
            SetupMdmT02AgentThatUsesRp();
            string contentType = "CRH";
            string sourceTable = "CRH";
            
            ICrossReferenceManager crossReferenceManager = MockRepository.GenerateMock<ICrossReferenceManager>();
            
            iRemBuilder.AddOneDocumentForContentType(contentType, sourceTable);        
            SetupImageCrossReferenceExpectation(crossReferenceManager, iRemBuilder.IRem);
                                                
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
            HL7DocumentFormatter doc = new HL7DocumentFormatter(agentInfo, crossReferenceManager);
            doc.Format(hl7Message, iRemBuilder.IRem);
            
            crossReferenceManager.VerifyAllExpectations();        
        }
      
        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage="Carrier not supported (carrier='LS')")]
        public void ThrowsForUnsupportedCarrier()
        {
            SetupMdmT02AgentThatUsesRp();
            // The carrier is overwritten after the RP setup, so every other option stays valid and
            // only the carrier "LS" is unsupported. It stays "LS" in the shared options until the
            // next test's setup helper rewrites it.
            agentInfo.Options["Document_Export_Carrier"] = new GalraNo.Core.NGValue("LS");

            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");        
            iRemBuilder.AddOneDocument();
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
        }
        
        /// <summary>
        /// Only the exception type is checked here, so any message passes as long as the type is
        /// exactly System.Exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(Exception))]
        public void ThrowsForUnknownContentTypeWhenUsingRpAsCarrier()
        {
            SetupMdmT02AgentThatUsesRp();
            
            iRemBuilder.AddOneDocumentWithUnknownContentType();
                                                        
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);            
        }
        
        [Test]
        public void BuildsRpForApplicationContentTypesSupported()
        {
            SetupMdmT02AgentThatUsesRp();            
    
            // Each content type is formatted against a record holding one document. The Reset at
            // the end of the loop body keeps it that way, since a second document would make
            // Format throw.
            foreach(string contentType in applicationContentTypes)
            {
                iRemBuilder.AddOneDocumentForContentType(contentType, "PATIENT_DOCUMENTS");
                                                        
                IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
                documentFormatter.Format(hl7Message, iRemBuilder.IRem);
                
                ForEachObxDoAssert(hl7Message, AssertRpObxApplicationContentType);
    
                 iRemBuilder.Reset();
            }
        }

        void AssertRpObxApplicationContentType(IMessageElement observation)
        {
            // OBX|2|AP|TR|1
            Assert.AreEqual("AP", observation.GetElementAt("ObservationValue/TypeOfData").Value);    
            // SubType is checked for membership in the list rather than equality with the type
            // just added. A listed type written in place of another listed type would still pass.
            string subType = observation.GetElementAt("ObservationValue/SubType").Value;
            Assert.IsTrue(Array.Exists(applicationContentTypes, x => x == subType), "A content type was built that wasn't expected.");                        
        }
        
        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage="The Document RP Export Path option or Message Output option must be specified when using RP as an HL7 Document Export carrier.")]
        public void ThrowsWhenRpIsCarrierAndBothRpDirectoryAndOutputDirectoryAreNotSpecified()
        {
            SetupMdmT02AgentThatUsesRp();
            // Both directory options become NGValues holding null. The next RP setup restores
            // RP_Document_Export_Path.
            agentInfo.Options["RP_Document_Export_Path"] = new GalraNo.Core.NGValue((string)null);
            agentInfo.Options["Output"] = new GalraNo.Core.NGValue((string)null);            
            
            iRemBuilder.AddOneDocument();
            
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");        
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
        }
        
        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage="The Message Output directory 'ABC' does not exist.  When using RP as an HL7 Document Carrier, use the Message Output or Document RP Export Path option.")]
        public void ThrowsWhenRpIsCarrierAndMessageOutputDirectoryDoesntExist()
        {
            SetupMdmT02AgentThatUsesRp();
            // With the RP path null and Output set to "ABC", the expected message names the Output
            // directory as the one found missing.
            agentInfo.Options["RP_Document_Export_Path"] = new GalraNo.Core.NGValue((string)null);
            agentInfo.Options["Output"] = new GalraNo.Core.NGValue("ABC");            
            
            iRemBuilder.AddOneDocument();
            
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");        
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
        }
        
        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage="The directory 'XYZ' specified by the Document RP Export Path option does not exist.")]
        public void ThrowsWhenRpIsCarrierAndRpDirectoryDoesntExist()
        {
            SetupMdmT02AgentThatUsesRp();
            // When the RP path is set, its directory is the one reported missing, even though
            // Output is null.
            agentInfo.Options["RP_Document_Export_Path"] = new GalraNo.Core.NGValue("XYZ");
            agentInfo.Options["Output"] = new GalraNo.Core.NGValue((string)null);
            
            iRemBuilder.AddOneDocument();
            
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");        
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
        }
        
        [Test]
        public void BuildsRpForImageContentTypesSupported()
        {
            SetupMdmT02AgentThatUsesRp();            
    
            // Same loop as for application types but with PATIENT_IMAGES as the source table, and
            // OBX values expected to be IM.
            foreach(string contentType in imageContentTypes)
            {
                iRemBuilder.AddOneDocumentForContentType(contentType, "PATIENT_IMAGES");
                                                        
                IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
                documentFormatter.Format(hl7Message, iRemBuilder.IRem);
                
                ForEachObxDoAssert(hl7Message, AssertRpObxImageContentType);
    
                 iRemBuilder.Reset();
            }
        }
        
        /// <summary>
        /// Applies the asserter to the OBX segment of each repetition in the OBSERVATION group. If
        /// the group has no repetitions, the asserter never runs and the calling test passes
        /// without checking anything. AssertObxHasOneDocumentRp checks the count itself.
        /// </summary>
        void ForEachObxDoAssert(IMessageElement hl7Root, Action<IMessageElement> asserter)
        {
            IMessageElement observation = hl7Root.GetElementAt("OBSERVATION");
            foreach(IMessageElement obx in observation)
            {
                asserter(obx.GetElementAt("OBX"));
            }
        }
        
        void AssertRpObxImageContentType(IMessageElement observation)
        {
            // Image documents are expected to carry IM as TypeOfData, where application documents
            // carry AP.
            Assert.AreEqual("IM", observation.GetElementAt("ObservationValue/TypeOfData").Value);
            string subType = observation.GetElementAt("ObservationValue/SubType").Value;
            Assert.IsTrue(Array.Exists(imageContentTypes, x => x == subType), "A content type was built that wasn't expected.");                        
        }

        /// <summary>
        /// Content types the RP tests format one by one. The OBX assertions require SubType to be
        /// one of the entries in the matching list.
        /// </summary>
        string[] applicationContentTypes = new string[] { "PDF", "DOC", "RTF", "DCX", "CMP" };
        string[] imageContentTypes = new string[] { "BMP", "GIF", "JPEG", "TIFF", "TIF", "PCX", "JP2" };
        /// <summary>
        /// RP files are written to, and looked up in, the process working directory, which is read
        /// when the fixture instance is constructed.
        /// </summary>
        string RP_PATH = System.Environment.CurrentDirectory;
        		        
        [Test]
        public void BuildsMessageUsingRpAsDocumentCarier()
        {
            SetupMdmT02AgentThatUsesRp();                                   
            // This local Symphonia hides the shared field inside this test only. The message it
            // creates is used in the same way.
            Symphonia symphonia = CreateSymphonia();
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");
            
            iRemBuilder.AddOneDocument();

            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
        
            // Checks that the OBX points at the expected file path, then that a file exists at
            // that path.
            AssertObxHasOneDocumentRp(hl7Message, iRemBuilder.IRem);
            AssertDocumentWasSavedToRpDirectory(iRemBuilder.IRem);
        }                                                           
        
        /// <summary>
        /// Requires exactly one OBSERVATION repetition. Its OBX must report TEXT with subtype ASC,
        /// the content type AddOneDocument sets, and a Pointer equal to the path
        /// GetDocumentFullRpPath derives.
        /// </summary>
        void AssertObxHasOneDocumentRp(IMessageElement hl7Root, EZiREM iRem)
        {
            IMessageElement observations = hl7Root.GetElementAt("OBSERVATION");
            Assert.AreEqual(1, observations.Count);
            
            IMessageElement observation = observations[0].GetElementAt("OBX");
            IMessageElement observationValue = observation.GetElementAt("ObservationValue");
            Assert.AreEqual("TEXT", observationValue.GetElementAt("TypeOfData").Value);
            Assert.AreEqual("ASC", observationValue.GetElementAt("SubType").Value);
            Assert.AreEqual(GetDocumentFullRpPath(iRem), observationValue.GetElementAt("Pointer").Value);
        }
       
        void AssertDocumentWasSavedToRpDirectory(EZiREM iRem)
        {
            Assert.IsTrue(File.Exists(GetDocumentFullRpPath(iRem)));
        }
        
        /// <summary>
        /// Derives the expected RP path as working directory, backslash, document id, dot, then the
        /// source extension without its dot. For source thefile.dat, FileInfo gives ".dat" and
        /// removing the dot leaves "dat", so the result is RP_PATH\&lt;id&gt;.dat. The id is the
        /// Guid's default hyphenated string.
        /// </summary>
        string GetDocumentFullRpPath(EZiREM iRem)
        {
            Guid documentId = iRem.GetNodeGuid("//documents/document/id");
            string fileName = iRem.GetNodeValue("//documents/document/source");
            string extension = new FileInfo(fileName).Extension.Replace(".", string.Empty);
            return string.Format("{0}\\{1}.{2}", RP_PATH, documentId, extension);
        }
        
        /// <summary>
        /// Configures the shared agent for MDM T02 export with the RP carrier: RP_PATH as the
        /// export directory, cross-referencing on, no document conversion and the RP path option
        /// set to Yes. Because it rewrites the carrier and RP_Document_Export_Path, it undoes those
        /// changes made by the error-path tests.
        /// </summary>
        void SetupMdmT02AgentThatUsesRp()
        {
            agentInfo.Options["Document_Export_Carrier"] = new GalraNo.Core.NGValue("RP");
            // The message type option takes an ArrayList of trigger events wrapped in an NGValue,
            // and only T02 is listed.
            ArrayList messageFilter = new ArrayList() { "T02" };
            agentInfo.Options["Document_Export_Message_Type"] = new GalraNo.Core.NGValue(messageFilter);                                    
            agentInfo.Options["RP_Document_Export_Path"] = new GalraNo.Core.NGValue(RP_PATH);
            agentInfo.Options["Use_Doc_Xref"] = new GalraNo.Core.NGValue("Yes");
            agentInfo.Options["External_System_Name"] = new GalraNo.Core.NGValue("Orchard");            
            agentInfo.Options["Interface_User_Id"] = new GalraNo.Core.NGValue("0");
            agentInfo.Options["Document_Convert_Format"] = new GalraNo.Core.NGValue("NoConversion");
            agentInfo.Options["Document_Export_RP_Path_Option"] = new GalraNo.Core.NGValue("Yes");
        }
           
        /// <summary>
        /// Configures ED export with the given encoding type and chunk size, both passed as
        /// strings, and with documents set to convert to PDF. It does not set
        /// RP_Document_Export_Path, so any earlier value remains. Document_Export_RP_Path_Option is
        /// set to No instead.
        /// </summary>
        void SetupMdmT02AgentThatUsesEd(string edEncodingType, string chunkSize)
        {
            agentInfo.Options["Document_Export_Carrier"] = new GalraNo.Core.NGValue("ED");
            ArrayList messageFilter = new ArrayList() { "T02" };
            agentInfo.Options["Document_Export_Message_Type"] = new GalraNo.Core.NGValue(messageFilter);                                                
            agentInfo.Options["Use_Doc_Xref"] = new GalraNo.Core.NGValue("Yes");
            agentInfo.Options["External_System_Name"] = new GalraNo.Core.NGValue("Orchard");            
            agentInfo.Options["Interface_User_Id"] = new GalraNo.Core.NGValue("0");
            agentInfo.Options["Document_Convert_Format"] = new GalraNo.Core.NGValue("PDF");

            agentInfo.Options["Document_Export_RP_Path_Option"] = new GalraNo.Core.NGValue("No");            

            agentInfo.Options["HL7_Locked_Enc_Export_ED_Encoding_Type"] = new GalraNo.Core.NGValue(edEncodingType);
            agentInfo.Options["HL7_Locked_Enc_Export_ED_Chunk_Size"] = new GalraNo.Core.NGValue(chunkSize);
        }
        
        [Test]
        public void BuildsEdForOBXFormattingPdfMultipartMime()
        {
            // A PDF document under PATIENT_IMAGES. The check below still expects multipart output
            // rather than the IM type that the RP image tests expect.
            SetupMdmT02AgentThatUsesEd("MultipartMime", "2000000");
            string contentType = "PDF";

            iRemBuilder.AddOneDocumentForContentType(contentType, "PATIENT_IMAGES");
                                                    
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
            
            ForEachObxDoAssert(hl7Message, AssertEdObxApplicationMultipartMime);

             iRemBuilder.Reset();
        }
        
        [Test]
        public void BuildsEdForOBXFormattingPdfMultipartMimeFullBase64()
        {
            // MultipartMimeFullBase64 differs from MultipartMime in the expected Encoding, Base64
            // instead of A. Its Data also no longer starts with the plain text "Message".
            SetupMdmT02AgentThatUsesEd("MultipartMimeFullBase64", "2000000");
            string contentType = "PDF";

            iRemBuilder.AddOneDocumentForContentType(contentType, "PATIENT_IMAGES");
                                                    
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
            
            ForEachObxDoAssert(hl7Message, AssertEdObxApplicationMultipartMimeFullBase64);

             iRemBuilder.Reset();
        }
        
        [Test]
        public void BuildsEdForOBXFormattingPdfBase64()
        {
            // Plain Base64 keeps the AP type and reports PDF in DataSubtype rather than producing
            // a multipart body.
            SetupMdmT02AgentThatUsesEd("Base64", "2000000");
            string contentType = "PDF";

            iRemBuilder.AddOneDocumentForContentType(contentType, "PATIENT_IMAGES");
                                                    
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
            
            ForEachObxDoAssert(hl7Message, AssertEdObxApplicationBase64);

            iRemBuilder.Reset();
        }
        
        [Test]
        public void BuildsEdForOBXFormattingCcdMultipartMimeFullBase64()
        {
            SetupMdmT02AgentThatUsesEd("MultipartMimeFullBase64", "2000000");
            string contentType = "CCD";

            // CCD with source table UNKNOWN is expected to format without the cross-reference
            // exception that the CRH test expects.
            iRemBuilder.AddOneDocumentForContentType(contentType, "UNKNOWN");
                                                    
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
            
            ForEachObxDoAssert(hl7Message, AssertEdObxCcdApplicationMultipartMimeFullBase64);

            iRemBuilder.Reset();
        }

        [Test]
        public void BuildsEdForOBXFormattingPdfMultipartMimeWithBadCunkSize()
        {
            // A non-numeric chunk size "abc" is expected to produce the same multipart OBX as a
            // valid size, so Format must not throw on it.
            SetupMdmT02AgentThatUsesEd("MultipartMime", "abc");
            string contentType = "PDF";

            iRemBuilder.AddOneDocumentForContentType(contentType, "PATIENT_IMAGES");
                                                    
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
            
            ForEachObxDoAssert(hl7Message, AssertEdObxApplicationMultipartMime);

             iRemBuilder.Reset();
        }
       
        [Test]
        public void BuildsRpForOBXFormattingCcd()
        {
            SetupMdmT02AgentThatUsesRp();         
            
            // CCD under RP is expected to report TEXT with the CDA subtype, not AP or IM.
            iRemBuilder.AddOneDocumentForContentType("CCD", "UNKNOWN");
                                                    
            IMessageElement hl7Message = symphonia.SymphoniaFactory.CreateMessage("MDMT02");             
            documentFormatter.Format(hl7Message, iRemBuilder.IRem);
            
            ForEachObxDoAssert(hl7Message, AssertRpObxCCDContentType);

            iRemBuilder.Reset();
        }
        
        /// <summary>
        /// For MultipartMime, Encoding must be A and Data must begin with the literal "Message".
        /// Substring throws when Data is shorter than seven characters, which also fails the test.
        /// </summary>
        void AssertEdObxApplicationMultipartMime(IMessageElement observation)
        {
            Assert.AreEqual("multipart", observation.GetElementAt("ObservationValue/TypeOfData").Value);
            Assert.AreEqual("A", observation.GetElementAt("ObservationValue/Encoding").Value);
            Assert.AreEqual("Message", observation.GetElementAt("ObservationValue/Data").Value.Substring(0, "Message".Length), "The mime content expected 'Message' first in the mime content.");
        }
        
        void AssertEdObxApplicationMultipartMimeFullBase64(IMessageElement observation)
        {
            // The identifier is "^" followed by the description the builder set, so its first
            // component is empty.
            Assert.AreEqual(string.Format("^{0}", "DBHelpers 1"), observation.GetElementAt("ObservationIdentifier").GetEncodedValue());
            Assert.AreEqual("multipart", observation.GetElementAt("ObservationValue/TypeOfData").Value);
            Assert.AreEqual("Base64", observation.GetElementAt("ObservationValue/Encoding").Value);
            Assert.AreEqual("TWVzc2F", observation.GetElementAt("ObservationValue/Data").Value.Substring(0, "TWVzc2F".Length), "The mime content expected 'TWVzc2F' first in the mime content.");
        }
        
        /// <summary>
        /// Plain Base64 is checked by type, encoding, subtype and the first seven characters of
        /// Data. As in the other ED checks, a shorter Data makes Substring throw.
        /// </summary>
        void AssertEdObxApplicationBase64(IMessageElement observation)
        {
            Assert.AreEqual(string.Format("^{0}", "DBHelpers 1"), observation.GetElementAt("ObservationIdentifier").GetEncodedValue());
            Assert.AreEqual("AP", observation.GetElementAt("ObservationValue/TypeOfData").Value);
            Assert.AreEqual("Base64", observation.GetElementAt("ObservationValue/Encoding").Value);
            Assert.AreEqual("PDF", observation.GetElementAt("ObservationValue/DataSubtype").Value);
            Assert.AreEqual("VGhpcyB", observation.GetElementAt("ObservationValue/Data").Value.Substring(0, "VGhpcyB".Length), "The mime content expected 'TWVzc2F' first in the mime content.");
        }
        
        /// <summary>
        /// For CCD, the identifier is a fixed three-component coded value in place of the document
        /// description, and DataSubtype carries the CDA subtype.
        /// </summary>
        void AssertEdObxCcdApplicationMultipartMimeFullBase64(IMessageElement observation)
        {
            Assert.AreEqual("48769-4^Continuity of Care panel^LN", observation.GetElementAt("ObservationIdentifier").GetEncodedValue());
            Assert.AreEqual("multipart", observation.GetElementAt("ObservationValue/TypeOfData").Value);
            Assert.AreEqual("x-hl7-cda-level-one", observation.GetElementAt("ObservationValue/DataSubtype").Value);
        }

        /// <summary>
        /// Under RP, the CCD subtype is expected in SubType, where the ED version expects it in
        /// DataSubtype.
        /// </summary>
        void AssertRpObxCCDContentType(IMessageElement observation)
        {
            Assert.AreEqual("48769-4^Continuity of Care panel^LN", observation.GetElementAt("ObservationIdentifier").GetEncodedValue());
            Assert.AreEqual("TEXT", observation.GetElementAt("ObservationValue/TypeOfData").Value);
            Assert.AreEqual("x-hl7-cda-level-one", observation.GetElementAt("ObservationValue/SubType").Value);
        }
    }
}
