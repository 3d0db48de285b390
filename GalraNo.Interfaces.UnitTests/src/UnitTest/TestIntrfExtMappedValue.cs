/*
 * Exercises Lookup.GetExternalMappedValue against real rows. Before each test, Init opens a
 * database client and configures an agent, then inserts one intrf_ext_mapped_type row and four
 * intrf_ext_mapped_value rows under external system 2210. The four rows cover an exact
 * provider/location pair, a provider with any location, any provider with a location, and any
 * provider with any location. Each row carries its own value, so each test can tell which row the
 * lookup picked. Lookups go by type name, which the type row links to the generated type id, and
 * TearDown deletes everything by that id.
 */
using System;
using NUnit.Framework;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Core;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
	public class TestIntrfExtMappedValue
	{
        #region Private Member Variables
        TextLogWriter logWriter;
        DatabaseClient db = null;
        AgentInfo agentInfo = null;

        string name = "TestIntrfExtMappedValue";
        
        /// <summary>
        /// These ids are new Guids generated when the fixture object is built, so the inserted rows
        /// are unlikely to match existing data and can be deleted by type id alone.
        /// </summary>
        string typeId = Guid.NewGuid().ToString();
        string locationA = Guid.NewGuid().ToString();
        string locationB = Guid.NewGuid().ToString();
        string providerA = Guid.NewGuid().ToString();
        string providerB = Guid.NewGuid().ToString();

        /// <summary>
        /// The type name is what the tests pass to the lookup; the four mapped values are distinct,
        /// so the value returned identifies the row that matched.
        /// </summary>
        private readonly string MappedTypename = "Interface UnitTest";
        private readonly string MappedValue1 = "ABC";
        private readonly string MappedValue2 = "XYZ";
        private readonly string MappedValue3 = "DEF";
        private readonly string MappedValue4 = "UVW";
        #endregion

        /// <summary>
        /// type_name and type_value both hold the same text, and created_by and modified_by are
        /// both 0.
        /// </summary>
        private int InsertIntrfExtMappedType()
        {
            return db.ExecuteNonQuery(
                        @"INSERT into intrf_ext_mapped_type (type_id, type_name, type_value, created_by, modified_by) 
										VALUES(@typeId, @typeName, @typeValue, @createdBy, @modifiedBy)",
                            new SmartParam("@typeId", typeId)
                            , new SmartParam("@typeName", MappedTypename)
                            , new SmartParam("@typeValue", MappedTypename)
                            , new SmartParam("@createdBy", 0)
                            , new SmartParam("@modifiedBy", 0)
                        );
        }

        private int DeleteIntrfExtMappedType()
        {
            return db.ExecuteNonQuery(
                        @"DELETE intrf_ext_mapped_type WHERE type_id = @typeId",
                            new SmartParam("@typeId", typeId)
                        );
        }

        /// <summary>
        /// Row layout (provider, location -&gt; value): (providerA, locationA -&gt; ABC),
        /// (providerA, All -&gt; XYZ), (All, locationB -&gt; DEF), (All, All -&gt; UVW); "All" is
        /// stored literally in the id columns.
        /// </summary>
        private void InsertIntrfExtMappedValue()
        {
            db.ExecuteNonQuery(
                        @"INSERT into intrf_ext_mapped_value (ext_system_id, provider_id, location_id, type_id, mapped_value, created_by, modified_by) 
										VALUES(@extSysId, @providerId, @locationId, @typeId, @mappedValue, @createdBy, @modifiedBy)",
                            new SmartParam("@extSysId", "2210")
                            , new SmartParam("@providerId", providerA)
                            , new SmartParam("@locationId", locationA)
                            , new SmartParam("@typeId", typeId)
                            , new SmartParam("@mappedValue", MappedValue1)
                            , new SmartParam("@createdBy", 0)
                            , new SmartParam("@modifiedBy", 0)
                        );
            
            db.ExecuteNonQuery(
                        @"INSERT into intrf_ext_mapped_value (ext_system_id, provider_id, location_id, type_id, mapped_value, created_by, modified_by) 
										VALUES(@extSysId, @providerId, @locationId, @typeId, @mappedValue, @createdBy, @modifiedBy)",
                            new SmartParam("@extSysId", "2210")
                            , new SmartParam("@providerId", providerA)
                            , new SmartParam("@locationId", "All")
                            , new SmartParam("@typeId", typeId)
                            , new SmartParam("@mappedValue", MappedValue2)
                            , new SmartParam("@createdBy", 0)
                            , new SmartParam("@modifiedBy", 0)
                        );
            
            db.ExecuteNonQuery(
                        @"INSERT into intrf_ext_mapped_value (ext_system_id, provider_id, location_id, type_id, mapped_value, created_by, modified_by) 
										VALUES(@extSysId, @providerId, @locationId, @typeId, @mappedValue, @createdBy, @modifiedBy)",
                            new SmartParam("@extSysId", "2210")
                            , new SmartParam("@providerId", "All")
                            , new SmartParam("@locationId", locationB)
                            , new SmartParam("@typeId", typeId)
                            , new SmartParam("@mappedValue", MappedValue3)
                            , new SmartParam("@createdBy", 0)
                            , new SmartParam("@modifiedBy", 0)
                        );

            db.ExecuteNonQuery(
                        @"INSERT into intrf_ext_mapped_value (ext_system_id, provider_id, location_id, type_id, mapped_value, created_by, modified_by) 
										VALUES(@extSysId, @providerId, @locationId, @typeId, @mappedValue, @createdBy, @modifiedBy)",
                            new SmartParam("@extSysId", "2210")
                            , new SmartParam("@providerId", "All")
                            , new SmartParam("@locationId", "All")
                            , new SmartParam("@typeId", typeId)
                            , new SmartParam("@mappedValue", MappedValue4)
                            , new SmartParam("@createdBy", 0)
                            , new SmartParam("@modifiedBy", 0)
                        );
        }
        
        /// <summary>
        /// Deletes every mapped value under this fixture's type id, which covers all four rows
        /// written by InsertIntrfExtMappedValue.
        /// </summary>
        private int DeleteIntrfExtMappedValue()
        {
            return db.ExecuteNonQuery(
                        @"DELETE intrf_ext_mapped_value WHERE type_id = @typeId",
                            new SmartParam("@typeId", typeId));
        }

        [SetUp]
        public void Init()
        {
            // This helper client, used for the inserts and deletes, is separate from the agent; if
            // it is not connected, the assertion stops the test before any row is written.
            db = new DatabaseClient(new InstanceMgr("Test", null as LogWriter), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);
            Assert.IsTrue(db.IsConnected);

            // The expected results rely on this agent resolving its external system to the rows
            // stored under id 2210.
            agentInfo = new AgentInfo(name, name, new SubClassAgentOptions(),
                            DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, logWriter,
                            AgentBehaviorInfo.DirectionEnum.Send, AgentBehaviorInfo.DTLFormatEnum.Other,
                            AgentBehaviorInfo.ProcessingTypeEnum.Schedule);

            ((InstanceMgr)agentInfo).Options["External_System_Name"] = new NGValue("Orchard");
            ((InstanceMgr)agentInfo).Options["Interface_User_Id"] = new NGValue(0);
            ((InstanceMgr)agentInfo).Options["Database_Query_Timeout"] = new NGValue("60");
            
            
            // The type row is inserted before its values; both are written before every test and
            // removed after it.
            InsertIntrfExtMappedType();
            InsertIntrfExtMappedValue();
        }

        [TearDown]
        public void TearDown()
        {

            // Both deletes filter on typeId, so only this fixture's rows are removed; the helper
            // client is then disposed and cleared.
            DeleteIntrfExtMappedType();
            DeleteIntrfExtMappedValue();
            if (db != null)
            {
                db.Dispose();
                db = null;
            }


        }

        [Test]
        public void TestForExactMatch()
        {

            // providerA with locationA matches the exact row, so ABC is expected even though the
            // wildcard rows would also apply.
            string mappedVal = agentInfo.Lookup.GetExternalMappedValue(MappedTypename, providerA, locationA);
            Assert.IsTrue(mappedVal == MappedValue1);
        }

        [Test]
        public void TestForWildCardMatch()
        {
            // With providerA and an unmatched location, the (providerA, All) row applies and XYZ
            // is expected.
            string mappedVal = agentInfo.Lookup.GetExternalMappedValue(MappedTypename, providerA, Guid.NewGuid().ToString());

            Assert.IsTrue(mappedVal == MappedValue2);

            // With an unknown provider and locationB, the (All, locationB) row applies and DEF is
            // expected.
            mappedVal = agentInfo.Lookup.GetExternalMappedValue(MappedTypename, Guid.NewGuid().ToString(), locationB);
            Assert.IsTrue(mappedVal == MappedValue3);

            // When neither id is known, only the (All, All) row matches, giving UVW.
            mappedVal = agentInfo.Lookup.GetExternalMappedValue(MappedTypename, Guid.NewGuid().ToString(), Guid.NewGuid().ToString());
            Assert.IsTrue(mappedVal == MappedValue4);
        }

        [Test]
        public void TestForUnknownMappedType()
        {
            // A type name with no type row gives an empty string rather than null.
            string mappedVal = agentInfo.Lookup.GetExternalMappedValue("UnknownMappedType", providerA, locationA);
            Assert.IsTrue(mappedVal == string.Empty);
        }

	}
}
