/*
 * Checks that HL7Base.TranslateHL7LineBreaks edits a StringBuilder in place so that none of the
 * HL7 line-break markers it is given remain. The SetUp and TearDown hooks are empty, so the test
 * keeps no shared state.
 */
using NUnit.Framework;
using System;
using System.Linq;
using System.Text;
using GalraNo.Core.Exceptions;
using GalraNo.Core.SQLDataAccess;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.DTL;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestHL7Base
    {
        [SetUp]
        public void Init()
        {
        }

        [TearDown]
        public void TearDown()
        {
        }

        [Test]
        public void Test_TranslateHL7LineBreaks()
        {
            StringBuilder strBldr = new StringBuilder();
            // The C# escapes produce the literal text \.br\ and \X0D\\X0A\, so the input carries a
            // tilde and all three escape sequences, each separating text lines.
            strBldr = strBldr.Append("TextLine1~TextLine2\\.br\\TextLine3\\X0D\\\\X0A\\TextLine4");
            // The builder is passed in and read back afterwards, so the test depends on the method
            // changing it rather than returning a new one.
            HL7Base.TranslateHL7LineBreaks(strBldr);
            // Each assertion checks only that a marker is absent, so any replacement text passes.
            Assert.IsTrue(strBldr.ToString().IndexOf("~") == -1);
            Assert.IsTrue(strBldr.ToString().IndexOf(@"\.br\") == -1);
            Assert.IsTrue(strBldr.ToString().IndexOf(@"\X0D\") == -1);
            Assert.IsTrue(strBldr.ToString().IndexOf(@"\X0A\") == -1);
        }
    }
}
