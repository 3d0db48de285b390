/*
 * Checks that the HITSPC32V25Formatter constructor rejects an agent whose
 * Code_Tables_External_System_Name or Mstr_lists_External_System_Name option is empty. Init sets
 * both options to "C32", so each test blanks just one of them and expects an exception whose
 * message names that option and ExternalSystem.C32.Name.
 */
using System;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Contracts;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Core.Xml;
using GalraNo.Core;
using GalraNo.Core.Schema;
using GalraNo.EMR.Lab.Contracts;

using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    using GalraNo.Interfaces.DTL;
    using ExternalSystem = GalraNo.Interfaces.DTL.ExternalSystem;

    [TestFixture]
    class TestHITSPC32V25Formatter
    {
        private GalraNo.Interfaces.Common.AgentInfo agentInfo = null;
        /// <summary>
        /// Holds the constructed formatter; the tests only need the constructor to run.
        /// </summary>
        private HITSPC32V25Formatter sut;

        [SetUp]
        public void Init()
        {
            this.agentInfo = Helpers.CreateTestAgentInfo();
            
            this.agentInfo.Options[ "Code_Tables_External_System_Name" ] = new GalraNo.Core.NGValue( "C32" );
            this.agentInfo.Options[ "Mstr_lists_External_System_Name" ] = new GalraNo.Core.NGValue( "C32" );
        }
        [TearDown]
        public void TearDown()
        {

        }

        [Test]
        public void Test_Throws_If_CodeTableXref_Is_not_set()
        {
            try
            {
                // The option is set to an empty string rather than removed, and the constructor
                // must reject that value.
                this.agentInfo.Options[ "Code_Tables_External_System_Name" ] = new GalraNo.Core.NGValue( "" );
                sut = new HITSPC32V25Formatter( this.agentInfo );
                // The catch below also catches the exception from Assert.Fail, whose message would
                // not contain the option name, so a constructor that does not throw still makes
                // the test fail there.
                Assert.Fail();
            }
            catch ( Exception ex )
            {
                Assert.That( ex.Message, Is.StringContaining( "Code_Tables_External_System_Name" ) );
                Assert.That( ex.Message, Is.StringContaining( ExternalSystem.C32.Name ) );
            }
        }

        [Test]
        public void Test_Throws_If_MstrListsXref_Is_not_set()
        {
            try
            {
                // Only this option is blanked; the code-table option keeps the "C32" value set in
                // Init.
                this.agentInfo.Options[ "Mstr_lists_External_System_Name" ] = new GalraNo.Core.NGValue( "" );
                sut = new HITSPC32V25Formatter( this.agentInfo );
                Assert.Fail();
            }
            catch ( Exception ex )
            {
                Assert.That( ex.Message, Is.StringContaining( "Mstr_lists_External_System_Name" ) );
                Assert.That( ex.Message, Is.StringContaining( ExternalSystem.C32.Name ) );
            }
        }
    }
}
