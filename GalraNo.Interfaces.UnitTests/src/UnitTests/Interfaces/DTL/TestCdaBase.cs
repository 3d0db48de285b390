/*
 * Checks that CDABase.CalculatePseudoHash returns the same string for two CCD files.
 */
using System.Text;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.DTL.CDA;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestCdaBase
    {
        [Test]
        public void Test_ThatTheDocumentsHaveTheSamePseudoHash()
        {
            var content = GetContents(@"CcdPseudoHash1.xml");
            string hash1 = CDABase.CalculatePseudoHash(content);

            content = GetContents(@"CcdPseudoHash2.xml");
            string hash2 = CDABase.CalculatePseudoHash(content);

            Assert.That(hash1, Is.EqualTo(hash2));
        }

        private static byte[] GetContents( string path )
        {
            var xdoc = new EZDom();
            xdoc.Load( path );
            // Both files are loaded through EZDom and encoded with the system default encoding, so
            // they reach the hash in the same form.
            return Encoding.Default.GetBytes( xdoc.InnerXml );
        }
    }
}
