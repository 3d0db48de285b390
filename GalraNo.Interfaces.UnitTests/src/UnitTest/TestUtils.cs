/*
 * Checks two Utils helpers: that Decompress restores what Compress produced, and which strings
 * IsNumeric accepts.
 */
using System.Text;
using NUnit.Framework;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.HL7;
using GalraNo.MetaStorage;
using GalraNo.Core;
using GalraNo.Core.NGException;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestUtils
    {
        [Test]
        public void CompressDecompress()
        {
            string value = "<xml>Creating an xml sample to compress</xml>";
            // ASCII is used for both encoding and decoding, so the round trip compares the same
            // text.
            byte[] comp = Utils.Compress(Encoding.ASCII.GetBytes(value));
            byte[] dcomp = Utils.Decompress(comp);
            Assert.IsTrue(value == Encoding.ASCII.GetString(dcomp));
        }

        [Test]
        public void IsNumeric()
        {
            string val;

            val = "abc";
            Assert.IsTrue(!Utils.IsNumeric(val));

            val = "abc123";
            Assert.IsTrue(!Utils.IsNumeric(val));

            // Digits with one decimal point pass, as does a plain integer; a second point, or a
            // letter on either side of the point, fails.
            val = "1.1";
            Assert.IsTrue(Utils.IsNumeric(val));

            val = "1";
            Assert.IsTrue(Utils.IsNumeric(val));

            val = "1.1.1";
            Assert.IsTrue(!Utils.IsNumeric(val));

            val = "1.a";
            Assert.IsTrue(!Utils.IsNumeric(val));

            val = "a.1";
            Assert.IsTrue(!Utils.IsNumeric(val));
        }
    }
}
