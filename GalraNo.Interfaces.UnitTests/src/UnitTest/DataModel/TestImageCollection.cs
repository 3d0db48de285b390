/*
 * NUnit fixture that runs ImageCollection against the database. One test commits an image through
 * a registered storage location and checks that the file appears on disk; the other checks that
 * AppCreatedBy follows the Executed_By_RHT option. SetUp builds a fresh agent for each test,
 * writes the save-as-blob setting and removes earlier test patients. TearDown removes storage
 * locations, disposes the agent, deletes the storage folder, and restores the previous blob
 * setting when it differs. Agent status messages go to Trace.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NUnit.Framework;
using System.IO;
using System.Diagnostics;

using GalraNo.Interfaces;
using GalraNo.Interfaces.Installation;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.StorageLocations;

using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
    [TestFixture]
    public class TestImageCollection
    {
        private readonly string agentName = "TestImageCollection";
        private AgentInfo agentInfo;
        private string storageDirectory = string.Empty;
        /// <summary>
        /// Written in every SetUp; "0" turns saving as a blob off.
        /// </summary>
        private string blobSetting = "0";
        /// <summary>
        /// Value replaced in SetUp; TearDown writes it back only when it differs from blobSetting.
        /// </summary>
        private string previousBlobSetting = string.Empty;
        /// <summary>
        /// Shared NGValue instances reused for several options and tests.
        /// </summary>
        private NGValue ngYes = new NGValue("Yes");
        private NGValue ngNo = new NGValue("No");

        /// <summary>
        /// Initialize AgentInfo
        /// </summary>
        [SetUp]
        public void Init()
        {
            agentInfo = new AgentInfo(agentName, agentName,
                new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password,
                AgentBehaviorInfo.DirectionEnum.In, AgentBehaviorInfo.DTLFormatEnum.TextAlignment, AgentBehaviorInfo.ProcessingTypeEnum.TX);

            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo.Options["Enable_Advanced_Audit"] = ngYes;
            agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");
            agentInfo.Options["Export_Billable_Encounter"] = ngNo;
            agentInfo.Options["Export_Clinical_Encounter"] = ngYes;

            previousBlobSetting = DBHelpers.SaveDocumentAsBlob(blobSetting);
            DBHelpers.RemovePatient(Helpers.LastName);
            // Status events from the agent are written to Trace through agentInfo_OnStatusChanged.
            agentInfo.OnStatusChanged += new GalraNo.Interfaces.Common.AgentInfo.StatusChangedEventHandler(agentInfo_OnStatusChanged);
        }

        [TearDown]
        public void TearDown()
        {
            // Runs after every test, including those that registered no location.
            DBHelpers.RemoveStorageLocations();
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }

            // storageDirectory stays empty unless ShouldSaveToStorageLocation ran, and
            // Directory.Exists on an empty string is false.
            if (Directory.Exists(storageDirectory))
            {
                Directory.Delete(storageDirectory, true);
            }

            if (blobSetting != previousBlobSetting)
            {
                DBHelpers.SaveDocumentAsBlob(previousBlobSetting);
            }

        }

        [Test]
        public void ShouldSaveToStorageLocation()
        {
            // The cache is cleared before a new location is registered, so the commit uses this
            // location.
            StorageLocation.ClearCache();
            // The temp Images folder is recreated empty so that the count of one below reflects
            // only this commit.
            storageDirectory = Path.Combine(Path.GetTempPath(), @"Images");
            if (Directory.Exists(storageDirectory))
            {
                Directory.Delete(storageDirectory, true);
            }
            Directory.CreateDirectory(storageDirectory);
            DBHelpers.AddImageStorageLocation(agentInfo, storageDirectory);

            Trace.WriteLine(string.Format("ShouldSaveToStorageLocation: Storage Location Directory will be {0}", storageDirectory));

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldSaveToStorageLocation", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            EncounterCollection encounters = new EncounterCollection(agentInfo, encounterId, false);
            ImageCollection images = new ImageCollection(agentInfo, encounters[0]);
            Image i = images.New();
            List<Guid> categories = new List<Guid>();
            categories.Add(agentInfo.Lookup.CategoryID("UnitTests"));
            i.Categories = categories;
            // Read from a path relative to the working directory.
            i.Content = File.ReadAllBytes(@"TestFiles\GalraNo.jpg");
            i.ImageDescription = Helpers.LastName + "ShouldSaveToStorageLocation";
            i.OrigImageFile = "GalraNoShouldSaveToStorageLocation.jpg";
            i.ImageFile = "GalraNoShouldSaveToStorageLocation.jpg";
            images.AddToCollection(i);
            
            // The client is disposed right after the commit.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                images.Commit(dbClient);
            } 
            Trace.WriteLine(string.Format("ShouldSaveToStorageLocation: Storage Location Directory is still {0}", storageDirectory));

            // The file may sit in a subfolder, so the whole tree is searched for exactly one
            // match.
            Assert.AreEqual(1, Directory.GetFiles(storageDirectory, @"GalraNoShouldSaveToStorageLocation.jpg", SearchOption.AllDirectories).Length);
            DBHelpers.RemovePatient(patientId);
        }

        void agentInfo_OnStatusChanged(AgentInfo.EventType type, GalraNo.Core.Logging.QueueMsg message, AgentInfo agentInfo)
        {
            Trace.WriteLine(message);
        }

        [Test]
        public void TestAppCreatedBy()
        {
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestAppCreatedBy", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            EncounterCollection encounters = new EncounterCollection(agentInfo, encounterId, false);

            try
            {
                agentInfo.Options["Results_Received_Date_Time"] = new NGValue("20110201174522670");
                agentInfo.Options["Executed_By_RHT"] = ngNo;

                ImageCollection images = new ImageCollection(agentInfo, encounters[0]);
                Image i = images.New();
                // With Executed_By_RHT set to No, a new image reports "Rosetta".
                Assert.IsTrue(i.AppCreatedBy.Equals("Rosetta"));

                agentInfo.Options["Executed_By_RHT"] = ngYes;
                // A new collection is built after the option changes, and its new image must
                // report "RHT".
                ImageCollection images2 = new ImageCollection(agentInfo, encounters[0]);
                i = images2.New();
                Assert.IsTrue(i.AppCreatedBy.Equals("RHT"));
            }
            finally
            {
                // The patient is removed even when an assertion fails.
                DBHelpers.RemovePatient(patientId);
            }

        }
    }
}
