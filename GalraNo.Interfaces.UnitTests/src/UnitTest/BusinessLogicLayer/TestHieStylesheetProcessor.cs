/*
 * Exercises HieStylesheetProcessor against a live database, checking which stylesheet Guid Process
 * returns for an HieDocument and whether it attaches a new HieXsl entry to that document. Init
 * points the DefaultStyleSheetURI option at the absolute path of a local test stylesheet and
 * creates an empty document. InsertDefaultStylesheet and DeleteDefaultStylesheet seed or clear the
 * hie_xsl row that matches that file's SHA-256 hash. TearDown clears that row and disposes the
 * AgentInfo, so a test has no stored default stylesheet unless it inserts one.
 */
using System;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    using System.IO;
    using System.Text;

    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Interfaces.BusinessLogicLayer;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.DataModel;

    using NUnit.Framework;

    [TestFixture]
    public class TestHieStylesheetProcessor
    {
        /// <summary>
        /// Relative to the test run's working directory; the hash helpers read the file through
        /// this path, so the file must exist there.
        /// </summary>
        private const string DefaultStylesheetName = @"TestFiles\CCD.xsl";

        /// <summary>
        /// Stored as the UniqID of the seeded row, so a reused stylesheet (Process returns this
        /// value) can be told apart from a newly created one.
        /// </summary>
        private readonly Guid defaultStylesheetGuid = Guid.NewGuid();

        private AgentInfo agentInfo;

        private HieStylesheetProcessor sut;
        private HieDocument hieDocument;

        [SetUp]
        public void Init()
        {
            this.agentInfo = Helpers.CreateTestAgentInfo();
            // Tests that need a bad default overwrite this entry before they construct the
            // processor.
            this.agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(DefaultStylesheetName));
            this.agentInfo.Options["Practice_Id"] = new NGValue("0001");
            this.agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            var documentCollection = new HieDocumentCollection(this.agentInfo);
            // A new document with no Content; tests that need an xml-stylesheet instruction set
            // Content themselves.
            this.hieDocument = documentCollection.New();
        }

        private void InsertDefaultStylesheet()
        {
            // Clearing first keeps an older row with the same hash from sitting beside the seeded
            // one.
            this.DeleteDefaultStylesheet();
            using (var dataClient = this.agentInfo.CreateDBClient())
            {
                var documentCollection = new HieDocumentCollection(this.agentInfo);
                var document = documentCollection.New();
                var collection = new HieXslCollection(this.agentInfo, document);
                var hieXsl = collection.New();
                hieXsl.UniqID = this.defaultStylesheetGuid;
                hieXsl.Location = DefaultStylesheetName;
                hieXsl.CreatedBy = this.agentInfo.UserID;
                hieXsl.Content = File.ReadAllBytes(DefaultStylesheetName);
                // SHA-256 of the content decoded as UTF-8 text, written by BitConverter.ToString
                // as hyphen-separated hex pairs.
                hieXsl.Hash = BitConverter.ToString(
                    new Core.Cryptography.NGSHA(Core.Cryptography.SHATypes.SHA256)
                        .Encrypt(Encoding.UTF8.GetString(hieXsl.Content)));
                collection.AddToCollection(hieXsl);
                collection.Commit(dataClient);
            }
        }

        private void DeleteDefaultStylesheet()
        {
            // Rows are matched by content hash, not by UniqID, so this also removes default rows
            // that the processor inserted with fresh Guids.
            var hash = BitConverter.ToString(
                new Core.Cryptography.NGSHA(Core.Cryptography.SHATypes.SHA256).Encrypt(File.ReadAllBytes(
                    DefaultStylesheetName)));
            using (var dataClient = this.agentInfo.CreateDBClient())
            {
                dataClient.ExecuteNonQuery("DELETE FROM hie_xsl WHERE hash = @hash", new SmartParam("@hash", hash));
            }
        }

        [TearDown]
        public void TearDown()
        {
            // Runs before disposal because the delete needs a database client from agentInfo.
            this.DeleteDefaultStylesheet();

            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose();
                if (this.agentInfo.LogWriter != null)
                {
                    this.agentInfo.LogWriter.Dispose();
                }

                this.agentInfo = null;
            }
        }

        [Test]
        [ExpectedException(typeof(UriFormatException))]
        public void Test_That_ExceptionIsThrownIfDefaultStylesheetIsEmpty()
        {
            // An empty URI makes the constructor itself throw, so Process is never reached.
            this.agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(string.Empty);

            this.sut = new HieStylesheetProcessor(this.agentInfo);
        }

        [Test]
        [ExpectedException(typeof(Exception))]
        public void Test_That_ExceptionIsThrownIfDefaultStylesheetIsNotReachable()
        {
            // The path is well formed but not expected to exist, so the failure is expected from
            // Process rather than from the constructor.
            this.agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(@"P:\CCD.xsl");

            this.sut = new HieStylesheetProcessor(this.agentInfo);

            this.sut.Process(this.hieDocument);
        }

        [Test]
        public void Test_That_DefaultStylesheetIsInsertedIfNotPresent()
        {
            this.DeleteDefaultStylesheet();
            this.sut = new HieStylesheetProcessor(this.agentInfo);

            this.sut.Process(this.hieDocument);

            Assert.That(this.hieDocument.HieXslCollection[0].Location, Is.EqualTo(Path.GetFullPath(DefaultStylesheetName)));
            // A different UniqID shows the entry was built from the file, not loaded from a seeded
            // row.
            Assert.That(this.hieDocument.HieXslCollection[0].UniqID, Is.Not.EqualTo(this.defaultStylesheetGuid));
            Assert.That(this.hieDocument.HieXslCollection[0].Content.Length, Is.GreaterThan(0));
        }

        [Test]
        public void Test_That_DefaultStylesheetIsReusedIfPresent()
        {
            this.InsertDefaultStylesheet();

            this.sut = new HieStylesheetProcessor(this.agentInfo);

            Assert.That(this.sut.Process(this.hieDocument), Is.EqualTo(this.defaultStylesheetGuid));
            // When the default is reused, the stored Guid is returned and nothing is attached, so
            // the collection stays null.
            Assert.That(this.hieDocument.HieXslCollection, Is.Null);
        }

        [Test]
        public void Test_That_UsesDefaultStylesheetIfNoneInDocument()
        {
            this.InsertDefaultStylesheet();
            this.hieDocument.Content = Encoding.UTF8.GetBytes("<Root/>");

            this.sut = new HieStylesheetProcessor(this.agentInfo);

            Assert.That(this.sut.Process(this.hieDocument), Is.EqualTo(this.defaultStylesheetGuid));
            Assert.That(this.hieDocument.HieXslCollection, Is.Null);
        }

        [Test]
        public void Test_That_UsesDefaultStylesheetIfDocumentStylesheetNotReachable()
        {
            this.InsertDefaultStylesheet();
            // The href points to a path that does not exist, so the processor falls back to the
            // seeded default.
            this.hieDocument.Content = Encoding.UTF8.GetBytes(@"<?xml version='1.0'?>
<?xml-stylesheet type='text/xsl' href='C:\NotReachable\CCD.xsl'?>
<Root/>");

            this.sut = new HieStylesheetProcessor(this.agentInfo);

            Assert.That(this.sut.Process(this.hieDocument), Is.EqualTo(this.defaultStylesheetGuid));
            Assert.That(this.hieDocument.HieXslCollection, Is.Null);
        }

        [Test]
        public void Test_That_UsesDocumentStylesheetIfReachable()
        {
            // Needs network access, because the http href must be fetched; the new entry keeps the
            // href verbatim as its Location.
            this.hieDocument.Content = Encoding.UTF8.GetBytes(@"<?xml version='1.0'?>
<?xml-stylesheet type='text/xsl' href='http://www.google.com'?>
<Root/>");

            this.sut = new HieStylesheetProcessor(this.agentInfo);

            Assert.That(this.sut.Process(this.hieDocument), Is.Not.EqualTo(Guid.Empty));
            Assert.That(this.hieDocument.HieXslCollection.Count, Is.EqualTo(1));
            Assert.That(this.hieDocument.HieXslCollection[0].Location, Is.EqualTo("http://www.google.com"));
        }
        [Test]
        public void Test_That_UsesXdmStylesheet()
        {
            this.hieDocument.Content = Encoding.UTF8.GetBytes(@"<?xml version='1.0'?>
<?xml-stylesheet type='text/xsl' href='../../Stylesheet/CCD.xsl'?>
<Root/>");

            this.sut = new HieStylesheetProcessor(this.agentInfo);

            // This overload also receives the XML text; the relative href is kept unresolved as
            // the Location.
            Assert.That(this.sut.Process(this.hieDocument,
            @"<?xml version='1.0'?>
<?xml-stylesheet type='text/xsl' href='../../Stylesheet/CCD.xsl'?>
<Root/>"), Is.Not.EqualTo(Guid.Empty));
            Assert.That(this.hieDocument.HieXslCollection.Count, Is.EqualTo(1));
            Assert.That(this.hieDocument.HieXslCollection[0].Location, Is.EqualTo("../../Stylesheet/CCD.xsl"));
        }
    }
}
