/*
 * Checks that ZSegMapFileHelper.CreateFullPath appends zsegmap.xml to a directory path and yields
 * one backslash separator whether or not the directory ends with one.
 */
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Helpers
{
    [TestFixture]
    public class TestZSegMapFileHelper
    {
        [Test]
        public void Test_Create_Full_Path()
        {
            Assert.AreEqual(@"c:\x\zsegmap.xml", ZSegMapFileHelper.CreateFullPath(@"c:\x"));
            // A trailing backslash on the input must not give a doubled separator.
            Assert.AreEqual(@"c:\x\zsegmap.xml", ZSegMapFileHelper.CreateFullPath(@"c:\x\"));
            Assert.AreEqual(@"c:\x\f\zsegmap.xml", ZSegMapFileHelper.CreateFullPath(@"c:\x\f"));
        }
    }
}
