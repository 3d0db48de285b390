/*
 * Runs NUnit tests that feed lab-order iREM XML documents through the CDT import pipeline and then
 * check the lab orders, tests and order rows stored in the database. Each test seeds a patient,
 * encounters and sometimes an existing lab order through DBHelpers. It then loads an iREM template
 * from TestFiles and rewrites the person, encounter, order and test ids so they point at the
 * seeded rows. The nested import subclass hands the iREM and an open DatabaseClient straight to
 * Process, saves through that same client, and raises the agent's success count when the return
 * packet contains ACK. Init prepares the agent and clears leftover patients before each test,
 * TearDown disposes the agent afterwards, and each test's finally block removes the orders made
 * for its patient.
 */
using System;
using System.Linq;
using GalraNo.Data;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.Installation;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Core.Xml;
using Order = GalraNo.Interfaces.DataModel.Order;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    /// <summary>
    /// All tests share the agentInfo field, which Init reassigns before each test. Option changes
    /// and SuccessCount values are read from whatever agent Init produced for that test.
    /// </summary>
    [TestFixture]
    class TestLabOrderProcessor
    {
        /// <summary>
        /// Lets a test drive the CDT import directly. DoProcess stores the database client and runs
        /// Process for the lab-order purpose. The Process override runs the base processing and
        /// then calls Save on the stored client.
        /// </summary>
        class TestLabOrderImport : CDTImport
        {
            /// <summary>
            /// Every test here passes null as the importer, so only the agent and the iREM given to
            /// DoProcess reach the processing.
            /// </summary>
            public TestLabOrderImport(AgentInfo agentInfo, IImporter importer) : base(agentInfo, importer)
            {
            }

            /// <summary>
            /// Holds the client that DoProcess received; the Process override reads it after base
            /// processing to call Save.
            /// </summary>
            private DatabaseClient db;

            protected override void Process(Purpose purpose, MessageParsedEventArgs e)
            {
                // Base processing runs first and Save follows, so the writes are made before
                // DoProcess returns and before the test's database assertions run.
                base.Process(purpose, e);
                Save(db);
            }

            public void DoProcess(EZiREM iREM, DatabaseClient db)
            {
                // This field must be set before Process is called, because the override saves
                // through it.
                this.db = db;
                // A fresh return packet is created on each call to collect the reply written
                // during processing; it is inspected right after Process returns.
                EZiREM NgReturnPacket = new EZiREM(agentInfo);
                Process(Purpose.ImportLabOrder, new MessageParsedEventArgs(iREM, NgReturnPacket));
                // The return packet cannot be mocked, so success is read from its content
                if (NgReturnPacket.InnerText.Contains("ACK"))
                {
                    // Only a reply containing ACK counts as a success. If Process throws, this
                    // line is never reached and the exception reaches the test. Two successful
                    // calls on the same agent give a count of 2, which the reprocess test checks.
                    agentInfo.AgentMetrics.SuccessCount++;
                }
            }

        }

        /// <summary>
        /// Agent under test. The options that a test sets, such as Auto_Generate_Lab_Order, and the
        /// AgentMetrics counter that the tests assert on both live here.
        /// </summary>
        private AgentInfo agentInfo;

        [SetUp]
        public void Init()
        {
            // Loads the agent configured under this name before every test.
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_LabImport");
            // Removes any patient left under the shared last name, so each test's AddPatient
            // starts without leftovers from an earlier run.
            DBHelpers.RemovePatient(Helpers.LastName);

        }

        [TearDown]
        public void TearDown()
        {
            // The null check lets TearDown run even when Init failed before assigning the agent.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                // The log writer is disposed separately, after the agent itself.
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }

        /// <summary>
        /// Passes only if the import throws a HoldingTankException with exactly this message. The
        /// finally block still removes the patient's orders before NUnit checks the exception.
        /// </summary>
        [Test, ExpectedException(typeof(HoldingTankException), ExpectedMessage = "Lab returned an existing test for this new Order")]
        public void Test_LabOrderProcessor_ThrowsHoldingTankExceptionForExistingTestOnNewOrder()
        {
            agentInfo.Options["Auto_Generate_Lab_Order"] = Helpers.ngYes;
            // The helper seeds two encounters, with a lab order on the first only. In the returned
            // iREM, encounters[1] carries that existing order and its real ordered test id.
            EZiREM iREM = SetUpMultipleEncounterMultipleOrderIrem("Test_LabOrderProcessor_ThrowsRHTForExistingTestOnNewOrder");
            Guid test = iREM.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            EZNodeList encounters = iREM.GetNodes("/iREM/encounters/encounter");
            // This ordered test id belongs to the existing order; copying it onto the first
            // encounter's new order makes the new order claim a test already owned by another
            // order.
            string orderedTestId = encounters[1].GetNodeValue("labs/labOrder/panels/panel/galraNoTestId/orderedTestId");

            // Set the new order to have the same guid as a test in the existing order
            encounters[0].GetNode("labs/labOrder/panels/panel").SetNodeValue("galraNoTestId/orderedTestId", orderedTestId);
            try
            {
                TestLabOrderImport cdt = new TestLabOrderImport(agentInfo, null);
                using (DatabaseClient db = agentInfo.CreateDBClient())
                {
                    cdt.DoProcess(iREM, db);
                }
            }
            finally
            {
                // Cleanup is keyed by the person id read from the iREM before processing, so it
                // runs whether or not the import throws.
                DBHelpers.RemoveAllOrdersForPatient(test);
            }

        }

	    /// <summary>
	    /// Checks the message of the HoldingTankException raised when a new order carries a GalraNo
	    /// test number.
	    /// </summary>
	    [Test]
	    public void Test_LabOrderProcessor_ThrowsholdingTankExceptionForTestPlacerNumberOnNewOrder()
	    {
			agentInfo.Options["Auto_Generate_Lab_Order"] = Helpers.ngYes;
		    EZiREM iREM = SetUpMultipleEncounterMultipleOrderIrem("Test_LabOrderProcessor_ThrowsRHTForTestPlacerNumberOnNewOrder");
		    Guid id = iREM.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
		    EZNodeList encounters = iREM.GetNodes("/iREM/encounters/encounter");
		    // The test number read here is the value substituted into the expected exception
		    // message.
		    string ngTestNum = encounters[0].GetNodeValue("labs/labOrder/panels/panel/galraNoTestId/id");

		    // Set the new order's test number
		    encounters[0].GetNode("labs/labOrder/panels/panel").SetNodeValue("galraNoTestId/id", ngTestNum);
		    try
		    {
				TestLabOrderImport cdt = new TestLabOrderImport(agentInfo, null);
				using (DatabaseClient db = agentInfo.CreateDBClient())
				{
					cdt.DoProcess(iREM, db);
				}
		    }
			catch (HoldingTankException ex)
			{
			    // The message must match exactly, with ngTestNum in place of {0}; for example, a
			    // number of 42 gives "Lab returned 42 as GalraNo Test number preventing test
			    // auto-generation."
			    Assert.That(ex.Message.Equals(string.Format("Lab returned {0} as GalraNo Test number preventing test auto-generation.", ngTestNum)));
			}
		    finally
		    {
				DBHelpers.RemoveAllOrdersForPatient(id);
		    }
		}

	    [Test]
	    public void Test_LabOrderProcessor_ThrowsholdingTankExceptionForMismatchedTestOnExistingOrder()
	    {
			// Turns on automatic lab order generation, so the processor may create and match
			// orders for this message.
			agentInfo.Options["Auto_Generate_Lab_Order"] = Helpers.ngYes;

			// Setup a new Person with two encounters; first encounter has a cdr_lab_order and the second DOESNT
			Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_LabOrderProcessor_ThrowsRHTForMismatchedTestOnExistingOrder", false);
			// Two encounters are added, but only the first gets a lab order: the collection is
			// loaded for firstEncounterId and its item 0 is passed to AddLabOrder.
			Guid firstEncounterId = DBHelpers.AddEncounter(agentInfo, personId);
			Guid secondEncounterId = DBHelpers.AddEncounter(agentInfo, personId);

			Person person = agentInfo.ActivePerson as Person;
			EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], firstEncounterId);
			Guid labOrderId = DBHelpers.AddLabOrder(agentInfo, personId, encounterCollection[0]);

			EZiREM iREM = new EZiREM(agentInfo);
			iREM.Load(@"TestFiles\LabOrderProcessor.iREM.xml");
			iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
			EZNodeList encounters = iREM.GetNodes("/iREM/encounters/encounter");
			// The iREM's first encounter points at the encounter without an order, and its second
			// encounter points at the one holding the seeded order.
			encounters[0].SetNodeValue("id", secondEncounterId.ToString());
			encounters[1].SetNodeValue("id", firstEncounterId.ToString());
			// Giving the second encounter's labOrder the seeded orderNumber makes the import treat
			// it as an update to that order.
			encounters[1].GetNode("labs/labOrder").SetNodeValue("orderNumber", labOrderId.ToString());

			// Set the new order to have an ordered test that doesn't exist in the existing order
		    string newOrderTestId;
		    Guid newGuid;
		    newGuid = new Guid();
		    // The string form of this freshly constructed Guid becomes the ordered test id, and
		    // the same string is substituted into the expected message.
		    newOrderTestId = newGuid.ToString();

			encounters[1].GetNode("labs/labOrder/panels/panel").SetNodeValue("galraNoTestId/orderedTestId", newOrderTestId);
			try
			{
				
				TestLabOrderImport cdt = new TestLabOrderImport(agentInfo, null);
				using (DatabaseClient db = agentInfo.CreateDBClient())
				{
					cdt.DoProcess(iREM, db);
				}
			}
			catch (HoldingTankException ex)
			{
				// The expected text names both the ordered test id written above and the seeded
				// lab order id.
				Assert.That(ex.Message.Equals(string.Format("Lab order test Id {0} does not match to lab order Id {1}", newOrderTestId, labOrderId)));
			}
			finally
			{
				DBHelpers.RemoveAllOrdersForPatient(personId);
			}
		}
       
       /// <summary>
       /// The encounter id is blanked before import, and the person is then expected to still have
       /// exactly one encounter: the one the setup helper created.
       /// </summary>
       [Test]
        public void Test_LabOrderProcessor_VerifyProcessorUsesOrderEncounterWhenMatchingExistingOrder()
        {
            EZiREM iREM = SetupSingleEncounterMultipleOrderIrem("VerifyProcessorUsesOrderEncounterWhenMatchingExistingOrder");
            EZNodeList labOrders = iREM.GetNodes("/iREM/encounters/encounter/labs/labOrder");
            Guid testID = iREM.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            labOrders[0].GetNodeGuid("orderNumber");
            iREM.GetNodeGuid("/iREM/encounters/encounter/id");

            // Empties the encounter id, so the iREM no longer names the seeded encounter directly.
            iREM.GetNode("/iREM/encounters/encounter/id").InnerText = string.Empty;
            try
            {
                TestLabOrderImport cdt = new TestLabOrderImport(agentInfo, null);
                using (DatabaseClient db = agentInfo.CreateDBClient())
                {
                    cdt.DoProcess(iREM, db);
                    // A count of 1 means the import added no second encounter beside the seeded
                    // one.
                    Assert.That(DBHelpers.GetEncounterByPersonId(testID).Count == 1);
                }
            }
            finally
            {
                DBHelpers.RemoveAllOrdersForPatient(testID);
            }
        }

        /// <summary>
        /// One message carries both a new order for one encounter and an update to the seeded order
        /// on another encounter.
        /// </summary>
        [Test]
        public void Test_LabOrderProcessor_Multiple_Encounter_NewOrder_UpdateOrder()
        {
            agentInfo.Options["Auto_Generate_Lab_Order"] = Helpers.ngYes; 
            // The test-generation option is set to Always; the later check of two tests on the
            // seeded order runs under this setting.
            agentInfo.Options["Auto_Generate_Lab_Order_Test"] = new NGValue("Always");

            // Setup a new Person with two encounters; first encounter has a cdr_lab_order and the second DOESNT
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_LabOrderProcessor_NewOrder_UpdateOrder", false);
            Guid firstEncounterId = DBHelpers.AddEncounter(agentInfo, personId);
            Guid secondEncounterId = DBHelpers.AddEncounter(agentInfo, personId);

            Person person = agentInfo.ActivePerson as Person;
            EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], firstEncounterId);
            Guid labOrderId = DBHelpers.AddLabOrder(agentInfo, personId, encounterCollection[0]);
            
            // Setup an iREM with a new order for the first encounter and an update order for the second encounter that matches the previously created labOrder
            EZiREM iREM = new EZiREM(agentInfo);
            iREM.Load(@"TestFiles\LabOrderProcessor.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            EZNodeList encounters = iREM.GetNodes("/iREM/encounters/encounter");
            // As in the helper, the first iREM encounter maps to the encounter without an order
            // and the second to the one with the seeded order.
            encounters[0].SetNodeValue("id", secondEncounterId.ToString());
            encounters[1].SetNodeValue("id", firstEncounterId.ToString());
            encounters[1].GetNode("labs/labOrder").SetNodeValue("orderNumber", labOrderId.ToString());

            try
            {
                TestLabOrderImport cdt = new TestLabOrderImport(agentInfo, null);
                using (DatabaseClient db = agentInfo.CreateDBClient())
                {
                    // Kick off a CDTImport process
                    cdt.DoProcess(iREM, db);

                    // Verify that the process was successful
                    Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

                    // Verify that there are now two lab orders for the person, one for each encounter  
                    SmartDataTable labOrdersForPerson = DBHelpers.FindLabOrderByPersonId(personId.ToString());
                    // Worked numbers: the seeded order plus one order generated for the other
                    // encounter gives 2 rows for the person and 1 row per encounter.
                    Assert.That(labOrdersForPerson.Count == 2);
                    Assert.That(DBHelpers.FindLabOrderByEncId(firstEncounterId.ToString()).Count == 1);
                    SmartDataTable labOrdersForSecondEncounter = DBHelpers.FindLabOrderByEncId(secondEncounterId.ToString());
                    Assert.That(labOrdersForSecondEncounter.Count == 1);

                    // Verify that the first labOrder has two tests and the second created lab order has one
                    Assert.That(DBHelpers.FindLabOrderTestByLabOrderId(labOrderId.ToString()).Count == 2);
                    // The generated order is found through the second encounter's row; its
                    // order_num column holds the order id used to count its tests.
                    Assert.That(DBHelpers.FindLabOrderTestByLabOrderId(labOrdersForSecondEncounter[0]["order_num"].ToString()).Count == 1);
                }
            }
            finally
            {
                DBHelpers.RemoveAllOrdersForPatient(personId);
            }            
        }

        /// <summary>
        /// The iREM has one encounter holding the seeded order and a second labOrder, which should
        /// produce a separate new order on the same encounter.
        /// </summary>
        [Test]
		public void Test_LaborderProcessor_Single_Encounter_NewOrder_NoUpdateOrder()
		{
		    agentInfo.Options["Auto_Generate_Lab_Order"] = Helpers.ngYes; 
            EZiREM iREM = SetupSingleEncounterMultipleOrderIrem("Single_Encounter_NewOrder_NoUpdateOrder");
			EZNodeList labOrders = iREM.GetNodes("/iREM/encounters/encounter/labs/labOrder");
			Guid testID = iREM.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
		    // The seeded order's id and the encounter id are read before processing, for the
		    // queries that follow it.
		    Guid orderId = labOrders[0].GetNodeGuid("orderNumber");
			Guid enconterId = iREM.GetNodeGuid("/iREM/encounters/encounter/id");
			try
			{
				TestLabOrderImport cdt = new TestLabOrderImport(agentInfo, null);
				using (DatabaseClient db = agentInfo.CreateDBClient())
				{
					cdt.DoProcess(iREM, db);
                    // Verify that the process was successful
				    Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

                    // Verify that there are now two lab orders for the person, both on the same encounter
					SmartDataTable labOrderForPerson = DBHelpers.FindLabOrderByPersonId(testID.ToString());
					Assert.That(labOrderForPerson.Count == 2);
                    // Both orders, the seeded one and the generated one, must sit on this same
                    // encounter.
                    Assert.That(DBHelpers.FindLabOrderByEncId(enconterId.ToString()).Count == 2);

                    // Verify that the labOrder from the irem has one test and the newly created one has two
                    Assert.That(DBHelpers.FindLabOrderTestByLabOrderId(orderId.ToString()).Count == 1);
					// The generated order is the person's row whose order_num differs from the
					// seeded orderId. With two rows in total, ElementAt(0) takes the only such
					// row.
					var newGeneratedOrderId = labOrderForPerson.Where(row => row["order_num"].ToString() != orderId.ToString()).Select(row => row["order_num"]);
				    // Value reads the raw content of the selected order_num cell.
				    Assert.That(DBHelpers.FindLabOrderTestByLabOrderId(newGeneratedOrderId.ElementAt(0).Value.ToString()).Count == 2);
				}
			}
			finally
			{
				DBHelpers.RemoveAllOrdersForPatient(testID);
			}
		}

        /// <summary>
        /// With Auto_Generate_Lab_Order_Test set to Only If External Order and only the matching
        /// order in the iREM, the seeded order must be updated in place rather than duplicated.
        /// </summary>
        [Test]
        public void Test_LabOrderProcessor_UpdateOrderCreatedByInterface()
        {
            agentInfo.Options["Auto_Generate_Lab_Order"] = Helpers.ngYes;
            agentInfo.Options["Auto_Generate_Lab_Order_Test"] = new NGValue("Only If External Order");

            EZiREM iREM = SetupSingleEncounterMultipleOrderIrem("UpdateOrderCreatedByInterface");
            EZNodeList labOrders = iREM.GetNodes("/iREM/encounters/encounter/labs/labOrder");
            Guid testID = iREM.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Guid orderId = labOrders[0].GetNodeGuid("orderNumber");

            // Detaches the second labOrder node from its parent, so the iREM carries only the
            // order pointing at the seeded one.
            labOrders[1].InnerNode.ParentNode.RemoveChild(labOrders[1].InnerNode);

            try
            {
                TestLabOrderImport cdt = new TestLabOrderImport(agentInfo, null);
                using (DatabaseClient db = agentInfo.CreateDBClient())
                {
                    //Run CDT Import process
                    cdt.DoProcess(iREM, db);

                    //Verify that it's sucessfully processed
                    Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

                    //Verify that lab order is not recreated. Only one order exists
                    SmartDataTable labOrderForPerson = DBHelpers.FindLabOrderByPersonId(testID.ToString());
                    // A single row means the import did not recreate the order.
                    Assert.That(labOrderForPerson.Count == 1);

                    //Verify that record is updated i.e. tests count has increased
                    Assert.That(DBHelpers.FindLabOrderTestByLabOrderId(orderId.ToString()).Count == 2);
                }
            }
            finally
            {
                // Removes every order made for this person, whatever the outcome of the
                // assertions.
                DBHelpers.RemoveAllOrdersForPatient(testID);
            }
        }

        /// <summary>
        /// Imports the same blank-order message twice. The second run must reuse the order created
        /// by the first instead of adding another.
        /// </summary>
        [Test]
        public void Test_LabOrderProcessor_ReprocessedFromRHT()
        {
            agentInfo.Options["Auto_Generate_Lab_Order"] = Helpers.ngYes;

            // The patient is seeded with no encounter and no order, so the first import has to
            // create the order itself.
            Guid testID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ReprocessedFromRHT", false);           
            // The resulting iREM has no encounter id and only the template's second labOrder.
            EZiREM iREM = SetupBlankOrderIrem(testID);
            try
            {
                TestLabOrderImport cdt = new TestLabOrderImport(agentInfo, null);

                using (DatabaseClient db = agentInfo.CreateDBClient())
                {
                    //Run CDT Import process
                    cdt.DoProcess(iREM, db);

                    //Verify that it's sucessfully processed
                    Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

                    // After the first run there is one order, and it has two tests.
                    SmartDataTable labOrdersForPerson = DBHelpers.FindLabOrderByPersonId(testID.ToString());
                    Assert.That(labOrdersForPerson.Count == 1);

                    string originalOrderNum = labOrdersForPerson[0]["order_num"].ToString();
                    Assert.That(DBHelpers.FindLabOrderTestByLabOrderId(originalOrderNum).Count == 2);

                    //reprocess 
                    iREM = SetupBlankOrderIrem(testID);
                    cdt.DoProcess(iREM, db);

                    // The count keeps growing on the shared agent, so two ACK replies give 2.
                    Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);

                    SmartDataTable actualLabOrdersForPerson = DBHelpers.FindLabOrderByPersonId(testID.ToString());
                    Assert.That(actualLabOrdersForPerson.Count == 1);

                    Assert.That(DBHelpers.FindLabOrderTestByLabOrderId(actualLabOrdersForPerson[0]["order_num"].ToString()).Count == 2);
                    // The surviving order keeps the order_num from the first run, which shows the
                    // existing order was reused.
                    Assert.That(actualLabOrdersForPerson[0]["order_num"].ToString() == originalOrderNum);
                }
            }
            finally
            {
                DBHelpers.RemoveAllOrdersForPatient(testID);
            }
        }

        [Test]
        public void Test_LabOrderProcessor_Order_TableIsUpdatedOnNewOrders()
        {
            agentInfo.Options["Auto_Generate_Lab_Order"] = Helpers.ngYes;
            // Update_Order_Template is turned on; the assertions below read the received fields
            // from the order row.
            agentInfo.Options["Update_Order_Template"] = Helpers.ngYes;

            // These freshly constructed Guids serve only as string values for the fillerOrderNum
            // and the external test id in the iREM.
            Guid personId = new Guid();
            var personGuid = personId.ToString();

            Guid labOrderId = new Guid();
            var labOrderIdGuid = labOrderId.ToString();

            EZiREM iREM = SetUpOneEncounterWithOneOrderIrem("Test_LabOrderProcessor_Order_TableIsUpdatedOnNewOrders");
            Guid testID = iREM.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            EZNodeList encounters = iREM.GetNodes("/iREM/encounters/encounter");

            encounters[0].GetNode("labs/labOrder").SetNodeValue("fillerOrderNum", personGuid);
            // The panel's external test id is set from labOrderIdGuid, and the labOrder's
            // fillerOrderNum from personGuid.
            encounters[0].GetNode("labs/labOrder/panels/panel").SetNodeValue("externalTestId/id", labOrderIdGuid);

            try
            {
                TestLabOrderImport cdt = new TestLabOrderImport(agentInfo, null);
                // The client is disposed before the assertions, which query through DBHelpers and
                // OrderCollection instead.
                using (DatabaseClient db = agentInfo.CreateDBClient())
                {
                    //Run CDT Import process
                    cdt.DoProcess(iREM, db);
                }

                //Verify that it's sucessfully processed
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

                SmartDataTable labOrderForPerson = DBHelpers.FindLabOrderByPersonId(testID.ToString());
                Assert.That(labOrderForPerson.Count == 1);

                // Loads the order row through OrderCollection, keyed by the new order's order_num.
                var order = new OrderCollection(agentInfo, labOrderForPerson[0]["order_num"].ToString());
                Assert.That((order[0] as Order).ReceivedBy, Is.EqualTo("Electronic"));
                // ReceivedDate is compared with today's date formatted as yyyyMMdd, so a run on 5
                // March 2024 expects "20240305".
                Assert.That((order[0] as Order).ReceivedDate, Is.EqualTo(DateTime.Today.ToString("yyyyMMdd")));
            }
            finally
            {
                DBHelpers.RemoveAllOrdersForPatient(testID);
            }
        }

        #region Supporting Methods

        /// <summary>
        /// Seeds one patient, one encounter and one lab order on that encounter. It then loads the
        /// two-order template and points the first labOrder and its first panel at the seeded order
        /// and its test. The second labOrder stays as it is in the template.
        /// </summary>
        private EZiREM SetupSingleEncounterMultipleOrderIrem(string name)
        {
            Guid testID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, name, false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, testID);
            Person person = agentInfo.ActivePerson as Person;
            // The collection is loaded for encounterID, so item 0 is the encounter the order is
            // attached to.
            EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], encounterID);
            Guid orderID = DBHelpers.AddLabOrder(agentInfo, testID, encounterCollection[0]);
            // Row 0 of the result supplies the seeded test's guid_id and int_id, which are written
            // into the panel's orderedTestId and id.
            SmartDataTable labInfo = DBHelpers.GetLabOrderNgTestNumber(agentInfo, orderID);
            EZiREM iREM = new EZiREM(agentInfo);
            iREM.Load(@"TestFiles\LabOrderProcessor_iREM_OneEncounter_TwoOrders.xml");

            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", testID.ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/id", encounterID.ToString());

            EZNodeList labOrders = iREM.GetNodes("/iREM/encounters/encounter/labs/labOrder");
            labOrders[0].SetNodeValue("orderNumber", orderID.ToString());
            var panels = labOrders[0].GetNodes("panels/panel");
            panels[0].SetNodeValue("galraNoTestId/orderedTestId", labInfo[0]["guid_id"].ToString());
            panels[0].SetNodeValue("galraNoTestId/id", labInfo[0]["int_id"].ToString());
            return iREM;
        }

        /// <summary>
        /// Seeds two encounters with a lab order only on the first. The iREM's first encounter maps
        /// to the second encounter (new order), and its second encounter maps to the first (seeded
        /// order with its test ids).
        /// </summary>
        private EZiREM SetUpMultipleEncounterMultipleOrderIrem(string name)
        {
            Guid testID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, name, false);
            Guid firstEncounterId = DBHelpers.AddEncounter(agentInfo, testID);
            Guid secondEncounterId = DBHelpers.AddEncounter(agentInfo, testID);
            Person person = agentInfo.ActivePerson as Person;
            EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], firstEncounterId);
            Guid labOrderId = DBHelpers.AddLabOrder(agentInfo, testID, encounterCollection[0]);
            SmartDataTable labInfo = DBHelpers.GetLabOrderNgTestNumber(agentInfo, labOrderId);

            EZiREM iREM = new EZiREM(agentInfo);
            iREM.Load(@"TestFiles\LabOrderProcessor.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", testID.ToString());
            EZNodeList encounters = iREM.GetNodes("/iREM/encounters/encounter");
            encounters[0].SetNodeValue("id", secondEncounterId.ToString());
            encounters[1].SetNodeValue("id", firstEncounterId.ToString());
            encounters[1].GetNode("labs/labOrder").SetNodeValue("orderNumber", labOrderId.ToString());
            encounters[1].GetNode("labs/labOrder/panels/panel").SetNodeValue("galraNoTestId/orderedTestId", labInfo[0]["guid_id"].ToString());
            encounters[1].GetNode("labs/labOrder/panels/panel").SetNodeValue("galraNoTestId/id", labInfo[0]["int_id"].ToString());
            return iREM;
        }

        /// <summary>
        /// Builds an iREM for a person who already exists: the person id is set, the encounter id
        /// is emptied, and only the template's second labOrder remains.
        /// </summary>
        private EZiREM SetupBlankOrderIrem(Guid personID)
        {
            // Load IREM for Blank Order
            EZiREM iREM = new EZiREM(agentInfo);
            iREM.Load(@"TestFiles\LabOrderProcessor_iREM_OneEncounter_TwoOrders.xml");

            // Assign the personId and remove the encounterId
	        iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personID.ToString());
	        // Emptying the encounter id leaves the iREM without a direct link to any encounter.
	        iREM.GetNode("/iREM/encounters/encounter/id").InnerText = string.Empty;

            EZNodeList labOrders = iREM.GetNodes("/iREM/encounters/encounter/labs/labOrder");
            labOrders[0].InnerNode.ParentNode.RemoveChild(labOrders[0].InnerNode);   // Remove the first <labOrder> so only the new order remains
            return iREM;
        }

        /// <summary>
        /// Seeds a patient and one encounter with no lab order, loads the single-order template,
        /// and replaces only the person and encounter ids.
        /// </summary>
        private EZiREM SetUpOneEncounterWithOneOrderIrem(string name)
        {
            Guid testId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, name, false);
            Guid firstEncounterId = DBHelpers.AddEncounter(agentInfo, testId);
            var person = agentInfo.ActivePerson as Person;

            EZiREM iREM = new EZiREM(agentInfo);
            iREM.Load(@"TestFiles\LabOrderProcessor_Single_Order.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", testId.ToString());
            var encounters = iREM.GetNodes("/iREM/encounters/encounter");
            // Only the first encounter node receives the seeded encounter id.
            encounters[0].SetNodeValue("id", firstEncounterId.ToString());

            return iREM;
        }
        #endregion
    }
}
