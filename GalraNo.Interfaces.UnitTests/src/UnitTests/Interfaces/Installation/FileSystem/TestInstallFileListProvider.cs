/*
 * Tests that InstallFileListProvider builds its file list from the reader handed out by an
 * IStreamReaderProvider. SetUp wraps a fixed ASCII text in a MemoryStream-backed StreamReader and
 * has the mocked provider return it, so GetFileList reads that text instead of a real file.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.FileSystem;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
    [TestFixture]
    public class TestInstallFileListProvider
    {
        [SetUp]
        public void SetUp()
        {
            // The reader is built anew for each test because reading consumes the stream; a reader
            // reused across tests would already be at its end.
            streamReader = GetStreamReader();
            streamProvider = MockRepository.GenerateMock<IStreamReaderProvider>();
            streamProvider.Expect(s => s.GetStreamReader()).Return(streamReader);
            sut = new InstallFileListProvider(streamProvider);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Stream_Provider_Throws_Exception()
        {
            sut = new InstallFileListProvider(null);
        }

        [Test]
        public void Test_Get_File_List()
        {
            var result = sut.GetFileList();
            Assert.AreEqual(result.Count, 3);
            Assert.AreEqual(result[0], "File1");
            Assert.AreEqual(result[1], "File2");
            Assert.AreEqual(result[2], "File3");
        }

        private string GetFileListString()
        {
            // Four lines go in and three names are expected out: the trailing spaces on File2 must
            // be trimmed and the second File1 dropped as a repeat.
            return "File1\r\nFile2   \r\nFile3\r\nFile1";
        }

        private StreamReader GetStreamReader()
        {
            byte[] byteArray = Encoding.ASCII.GetBytes(GetFileListString());
            MemoryStream stream = new MemoryStream(byteArray);
            return new StreamReader(stream);
        }

        private InstallFileListProvider sut;
        private IStreamReaderProvider streamProvider;
        private StreamReader streamReader;
    } 
}
