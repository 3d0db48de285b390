/*
 * Unit tests pin down when LabDemographicsConflictDetector reports a conflict between a patient's
 * demographics and incoming queue messages. Each test builds a Demographics value holding only a
 * PersonId. It also builds an iREM lab message as XML through the private builders at the bottom,
 * which hand the serialized XML to MessageTestHelper. It then scripts a Rhino Mocks ILabRepository
 * with per-number lookup results and asserts the boolean from DetectConflict or DetectConflicts.
 * Three lookup routes are covered, one per orderNumber, placerOrderNum and fillerOrderNum element.
 * The cases span null inputs, non-lab and empty messages, matching and mismatching ids, and
 * multi-order or multi-message input.
 */
using System;
using System.Collections.Generic;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Matching;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{
    /// <summary>
    /// NUnit runs SetUp before every test in this fixture, so sut and repository are rebuilt each
    /// time and expectations scripted in one test never carry over into the next.
    /// </summary>
    [TestFixture]
    public class TestLabDemographicsConflictDetector
    {
        /// <summary>
        /// Detector under test; SetUp assigns it, and the null-repository test overwrites it with
        /// its own construction attempt.
        /// </summary>
        private LabDemographicsConflictDetector sut;
        /// <summary>
        /// Dynamic mock from GenerateMock: calls that match an Expect/Return pair get the scripted
        /// value, while any other call returns the default for its return type (null for strings
        /// and Demographics).
        /// </summary>
        private ILabRepository repository;

        /// <summary>
        /// Creates a fresh mock and hands it to the detector's constructor, which is the only route
        /// by which these tests control what the detector reads from the lab data store.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            // Mock Repository
            repository = MockRepository.GenerateMock<ILabRepository>();

            // Create System Under Test
            sut = new LabDemographicsConflictDetector(repository);
        }

        /// <summary>
        /// The ExpectedException attribute makes the test pass only if ArgumentNullException
        /// escapes, so no assertion is needed; the detector built in SetUp is simply replaced by
        /// the failing construction.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            // Arrange: Override created repository with null 
            repository = null;

            // Act
            sut = new LabDemographicsConflictDetector(repository);
        }

        /// <summary>
        /// A null message must give false rather than throw; the demographics object is otherwise
        /// valid, so the null message alone decides the result.
        /// </summary>
        [Test]
        public void Test_Detect_Conflict_Returns_False_With_Null_Message()
        {
            // Arrange: Create fairly stock Demographics object
            var demographics = new Demographics
                {
                    PersonId = "001"
                };

            // Act/Assert
            Assert.IsFalse(sut.DetectConflict(demographics, null));
        }

        /// <summary>
        /// Reverse of the previous case: a valid lab order message with null demographics must also
        /// yield false instead of an exception.
        /// </summary>
        [Test]
        public void Test_Detect_Conflict_Returns_False_With_Null_Demographics()
        {
            // Arrange: Create a fairly stock lab order message
            var message = GetLabOrderMessage();

            // Act/Assert
            Assert.IsFalse(sut.DetectConflict(null, message));
        }

        /// <summary>
        /// An iREM carrying allergy content rather than labs must not be treated as a lab order, so
        /// the expected answer is false.
        /// </summary>
        [Test]
        public void Test_Detect_Conflict_Returns_False_With_Non_Lab_Type()
        {
            // Arrange: Create fairly stock allergy message
            var message = MessageTestHelper.GetAllergyMessageWithIRem();
            var demographics = new Demographics
                {
                    PersonId = "001"
                };

            // Act/Assert
            Assert.IsFalse(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// The labs element exists but holds no labOrder children, so there is no number to look up
        /// and the result must be false.
        /// </summary>
        [Test]
        public void Test_Detect_Conflict_Returns_False_With_No_Lab_Order_Nodes()
        {
            // Arrange: Create lab order message without any labOrder nodes
            var message = GetMessageWithNoLabOrderNodes();
            var demographics = new Demographics
                {
                    PersonId = "001"
                };

            // Act/Assert
            Assert.IsFalse(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// All three number elements are present but have no text; the expected false shows that an
        /// order with only blank numbers counts as no conflict.
        /// </summary>
        [Test]
        public void Test_Detect_Conflict_Returns_False_With_All_Order_Numbers_Empty()
        {
            // Arrange: Create lab order message with a single lab order but one
            // that contains empty placer, filler, and lab order numbers
            var message = GetMessageWithAllOrderNodesEmpty();
            var demographics = new Demographics
                {
                    PersonId = "001"
                };

            // Act/Assert
            Assert.IsFalse(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// Order-number lookups that find no record are a conflict, which differs from the filler
        /// case further down, where an empty person id is not.
        /// </summary>
        [Test]
        public void
            Test_Detect_Conflict_Returns_True_When_Order_Number_Exists_But_Demographics_Dont_Exist_For_It()
        {
            // Arrange: Create lab order message with order number for a single
            // lab order and configure repository accordingly
            var orderNumber = "1111";
            var message = GetMessageWithOrderNumber(orderNumber);
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            // Scripts order 1111 as having no stored demographics; with the message naming patient
            // 001, the detector must return true.
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber(orderNumber))
                .Return(null);

            // Act/Assert
            Assert.IsTrue(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// Worked case: the message patient is 001, the store answers 002 for order 1111, and
        /// because the ids differ the result must be true.
        /// </summary>
        [Test]
        public void
            Test_Detect_Conflict_Returns_True_When_Order_Number_Exists_And_Has_Demographics_In_Database_Which_Dont_Match_Passed_Demographics
            ()
        {
            // Arrange: Create lab order message with order number for a single
            // lab order and configure repository accordingly
            var orderNumber = "1111";
            var message = GetMessageWithOrderNumber(orderNumber);
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            // Only PersonId is set on the stored record, so the id comparison is the only thing
            // that can drive the outcome.
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber(orderNumber))
                .Return(new Demographics
                    {
                        // Set the person id to be different from 001
                        PersonId = "002"
                    });

            // Act/Assert
            Assert.IsTrue(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// Same setup as the mismatch case, but the stored id equals the passed one (001 and 001),
        /// so no conflict is expected.
        /// </summary>
        [Test]
        public void
            Test_Detect_Conflict_Returns_False_When_Order_Number_Exists_And_Has_Demographics_In_Database_Which_Match_Passed_Demographics
            ()
        {
            // Arrange: Create lab order message with order number for a single
            // lab order and configure repository accordingly
            var orderNumber = "1111";
            var message = GetMessageWithOrderNumber(orderNumber);
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber(orderNumber))
                .Return(new Demographics
                    {
                        // Person ids match
                        PersonId = "001"
                    });

            // Act/Assert
            Assert.IsFalse(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// Placer numbers go through GetPersonIdForLabPlacerNumber, which returns a bare person id
        /// string instead of a Demographics object; 002 against the passed 001 must be reported as
        /// a conflict.
        /// </summary>
        [Test]
        public void
            Test_Detect_Conflict_Returns_True_When_Placer_Order_Number_Exists_And_Has_Demographics_In_Database_Which_Dont_Match_Passed_Demographics
            ()
        {
            // Arrange: Create lab order message with placer order number for a
            // single lab order and configure repository accordingly
            var orderNumber = "1111";
            var message = GetMessageWithPlacerOrderNumber(orderNumber);
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            // The expectation is keyed on the exact string 1111, so the message builder must carry
            // that value in placerOrderNum for this answer to be used.
            repository
                .Expect(r => r.GetPersonIdForLabPlacerNumber(orderNumber))
                .Return("002");

            // Act/Assert
            Assert.IsTrue(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// Placer lookup returning the same id as the passed demographics (001) must give false.
        /// </summary>
        [Test]
        public void
            Test_Detect_Conflict_Returns_False_When_Placer_Order_Number_Exists_And_Has_Demographics_In_Database_Which_Match_Passed_Demographics
            ()
        {
            // Arrange: Create lab order message with placer order number for a
            // single lab order and configure repository accordingly
            var orderNumber = "1111";
            var message = GetMessageWithPlacerOrderNumber(orderNumber);
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            repository
                .Expect(r => r.GetPersonIdForLabPlacerNumber(orderNumber))
                .Return("001");

            // Act/Assert
            Assert.IsFalse(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// string.Empty from the filler lookup stands for no known patient on that number, and the
        /// expected result is false, whereas a null record on the order-number route counts as a
        /// conflict.
        /// </summary>
        [Test]
        public void
            Test_Detect_Conflict_Returns_False_When_Filler_Order_Number_Exists_But_No_Demographics_Exist_For_That_Order()
        {
            // Arrange: Create lab order message with filler order number for a
            // single lab order and configure repository accordingly
            var orderNumber = "1111";
            var message = GetMessageWithFillerOrderNumber(orderNumber);
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            repository
                .Expect(r => r.GetPersonIdForLabFillerNumber(orderNumber))
                .Return(string.Empty);

            // Act/Assert
            Assert.IsFalse(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// Filler number 1111 resolves to 002 while the message patient is 001, so the expected
        /// result is true.
        /// </summary>
        [Test]
        public void
            Test_Detect_Conflict_Returns_True_When_Filler_Order_Number_Exists_And_Has_Demographics_In_Database_Which_Dont_Match_Passed_Demographics
            ()
        {
            // Arrange: Create lab order message with filler order number for a
            // single lab order and configure repository accordingly
            var orderNumber = "1111";
            var message = GetMessageWithFillerOrderNumber(orderNumber);
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            repository
                .Expect(r => r.GetPersonIdForLabFillerNumber(orderNumber))
                .Return("002");

            // Act/Assert
            Assert.IsTrue(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// Filler lookup agreeing with the passed id (001) must give no conflict.
        /// </summary>
        [Test]
        public void
            Test_Detect_Conflict_Returns_False_When_Filler_Order_Number_Exists_And_Has_Demographics_In_Database_Which_Match_Passed_Demographics
            ()
        {
            // Arrange: Create lab order message with filler order number for a
            // single lab order and configure repository accordingly
            var orderNumber = "1111";
            var message = GetMessageWithFillerOrderNumber(orderNumber);
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            repository
                .Expect(r => r.GetPersonIdForLabFillerNumber(orderNumber))
                .Return("001");

            // Act/Assert
            Assert.IsFalse(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// One message whose labs element holds three labOrder entries; only the second, 2222,
        /// resolves to 002, and that single mismatch must make the whole message a conflict.
        /// </summary>
        [Test]
        public void
            Test_Detect_Conflict_Returns_True_When_Message_Has_Multiple_Labs_And_Only_One_Contains_A_Conflict()
        {
            // Arrange: Create lab order message with order number for a multiple
            // lab orders and configure repository accordingly
            var message = GetMessageWithThreeLabsWithOrderNumbers("1111", "2222", "3333");
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("1111"))
                .Return(new Demographics
                    {
                        // Match passed demographics
                        PersonId = "001"
                    });
            // Expect on its own does not fail a test for a call that never happens, because no
            // VerifyAllExpectations call follows; the assertion checks only the returned flag.
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("2222"))
                .Return(new Demographics
                    {
                        // This should immediately break out into a conflict
                        // because we do not want additional calls
                        PersonId = "002"
                    });
            // This answer matches, so if the 2222 mismatch were ignored the expected true would
            // fail.
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("3333"))
                .Return(new Demographics
                    {
                        // Match passed demographics
                        PersonId = "001"
                    });

            // Act/Assert
            Assert.IsTrue(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// Identical to the previous test except that 2222 now resolves to 001, so every order
        /// agrees and false is expected; the pair isolates the one differing answer as what decides
        /// the result.
        /// </summary>
        [Test]
        public void Test_Detect_Conflict_Returns_False_When_Message_Has_Multiple_Labs_And_None_Contains_A_Conflict()
        {
            // Arrange: Create lab order message with order number for a multiple
            // lab orders and configure repository accordingly
            var message = GetMessageWithThreeLabsWithOrderNumbers("1111", "2222", "3333");
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("1111"))
                .Return(new Demographics
                    {
                        // Match passed demographics
                        PersonId = "001"
                    });
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("2222"))
                .Return(new Demographics
                    {
                        // Match passed demographics
                        PersonId = "001"
                    });
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("3333"))
                .Return(new Demographics
                    {
                        // Match passed demographics
                        PersonId = "001"
                    });

            // Act/Assert
            Assert.IsFalse(sut.DetectConflict(demographics, message));
        }

        /// <summary>
        /// DetectConflicts takes a list of messages for one patient; null demographics must give
        /// false even when the list holds a valid lab order.
        /// </summary>
        [Test]
        public void Test_Detect_Conflicts_Returns_False_With_Null_Demographics()
        {
            // Arrange: Create a collections of messages
            var messages = new List<IMessage>
                {
                    GetLabOrderMessage()
                };

            // Act/Assert
            Assert.IsFalse(sut.DetectConflicts(null, messages));
        }

        /// <summary>
        /// A null message list must also give false rather than throw.
        /// </summary>
        [Test]
        public void Test_Detect_Conflicts_Returns_False_With_Null_Message_List()
        {
            // Arrange: Create fairly stock Demographics object
            var demographics = new Demographics
                {
                    PersonId = "001"
                };

            // Act/Assert
            Assert.IsFalse(sut.DetectConflicts(demographics, null));
        }

        /// <summary>
        /// Three single-order messages instead of one message with three orders; the second
        /// message's 2222 resolving to 002 makes the batch a conflict even though 1111 and 3333
        /// agree.
        /// </summary>
        [Test]
        public void Test_Detect_Conflicts_Returns_True_When_One_Message_Contains_Conflict()
        {
            // Arrange: Create a collections of messages some of which will match
            // and others which won't
            var messages = new List<IMessage>
                {
                    GetMessageWithOrderNumber("1111"),
                    GetMessageWithOrderNumber("2222"),
                    GetMessageWithOrderNumber("3333"),
                };
            // The same demographics are checked against every message in the list.
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("1111"))
                .Return(new Demographics
                    {
                        // Match passed demographics
                        PersonId = "001"
                    });
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("2222"))
                .Return(new Demographics
                    {
                        // Do not match passed demographics
                        PersonId = "002"
                    });
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("3333"))
                .Return(new Demographics
                    {
                        // Match passed demographics
                        PersonId = "001"
                    });

            // Act/Assert
            Assert.IsTrue(sut.DetectConflicts(demographics, messages));
        }

        /// <summary>
        /// Every message's order number resolves to 001, matching the passed patient, so the batch
        /// reports no conflict.
        /// </summary>
        [Test]
        public void Test_Detect_Conflicts_Returns_False_When_No_Message_Conflicts()
        {
            // Arrange: Create a collections of messages which all match the
            // passed demographics
            var messages = new List<IMessage>
                {
                    GetMessageWithOrderNumber("1111"),
                    GetMessageWithOrderNumber("2222"),
                    GetMessageWithOrderNumber("3333"),
                };
            var demographics = new Demographics
                {
                    PersonId = "001"
                };
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("1111"))
                .Return(new Demographics
                    {
                        // Match passed demographics
                        PersonId = "001"
                    });
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("2222"))
                .Return(new Demographics
                    {
                        // Match passed demographics
                        PersonId = "001"
                    });
            repository
                .Expect(r => r.GetPatientDemographicsForOrderNumber("3333"))
                .Return(new Demographics
                    {
                        // Match passed demographics
                        PersonId = "001"
                    });

            // Act/Assert
            Assert.IsFalse(sut.DetectConflicts(demographics, messages));
        }

        /// <summary>
        /// Payload comes from the shared IRemXDocumentHelper and is serialized with ToString
        /// because MessageTestHelper.GetMessage takes the body as text together with the
        /// Queuemanager purpose.
        /// </summary>
        private IMessage GetLabOrderMessage()
        {
            return MessageTestHelper.GetMessage(Purpose.Queuemanager, IRemXDocumentHelper.CreateLabOrderIRem().ToString());
        }

        /// <summary>
        /// Produces an iREM whose labs node has no labOrder children, used for the nothing-to-check
        /// case.
        /// </summary>
        private IMessage GetMessageWithNoLabOrderNodes()
        {
            return
                MessageTestHelper.GetMessage(
                    Purpose.Queuemanager,
                    IRemXDocumentHelper.CreateLabOrderIRemWithEmptyLabsNode().ToString());
        }

        /// <summary>
        /// Builds the blank-numbers message used by the all-empty test; each number element is
        /// created without content.
        /// </summary>
        private IMessage GetMessageWithAllOrderNodesEmpty()
        {
            // Element nesting follows the iREM path these tests rely on: iREM, encounters,
            // encounter, labs, then one labOrder per order; content-free XElements serialize as
            // empty tags.
            var irem =
                new System.Xml.Linq.XElement("iREM",
                    new System.Xml.Linq.XElement("encounters",
                        new System.Xml.Linq.XElement("encounter",
                            new System.Xml.Linq.XElement("labs",
                                new System.Xml.Linq.XElement("labOrder",
                                    new System.Xml.Linq.XElement("orderNumber"),
                                    new System.Xml.Linq.XElement("placerOrderNumr"),
                                    new System.Xml.Linq.XElement("fillerOrderNum"))))));

            return MessageTestHelper.GetMessage(
                Purpose.Queuemanager,
                irem.ToString());
        }

        /// <summary>
        /// Only orderNumber is set, so the tests using this builder script
        /// GetPatientDemographicsForOrderNumber and nothing else.
        /// </summary>
        private IMessage GetMessageWithOrderNumber(string orderNumber)
        {
            var irem =
                new System.Xml.Linq.XElement("iREM",
                    new System.Xml.Linq.XElement("encounters",
                        new System.Xml.Linq.XElement("encounter",
                            new System.Xml.Linq.XElement("labs",
                                new System.Xml.Linq.XElement("labOrder",
                                    new System.Xml.Linq.XElement("orderNumber", orderNumber))))));

            return MessageTestHelper.GetMessage(
                Purpose.Queuemanager,
                irem.ToString());
        }

        /// <summary>
        /// Only placerOrderNum is set, pairing this builder with GetPersonIdForLabPlacerNumber
        /// expectations.
        /// </summary>
        private IMessage GetMessageWithPlacerOrderNumber(string orderNumber)
        {
            var irem =
                new System.Xml.Linq.XElement("iREM",
                    new System.Xml.Linq.XElement("encounters",
                        new System.Xml.Linq.XElement("encounter",
                            new System.Xml.Linq.XElement("labs",
                                new System.Xml.Linq.XElement("labOrder",
                                    new System.Xml.Linq.XElement("placerOrderNum", orderNumber))))));

            return MessageTestHelper.GetMessage(
                Purpose.Queuemanager,
                irem.ToString());
        }

        /// <summary>
        /// Only fillerOrderNum is set, pairing this builder with GetPersonIdForLabFillerNumber
        /// expectations.
        /// </summary>
        private IMessage GetMessageWithFillerOrderNumber(string orderNumber)
        {
            var irem =
                new System.Xml.Linq.XElement("iREM",
                    new System.Xml.Linq.XElement("encounters",
                        new System.Xml.Linq.XElement("encounter",
                            new System.Xml.Linq.XElement("labs",
                                new System.Xml.Linq.XElement("labOrder",
                                    new System.Xml.Linq.XElement("fillerOrderNum", orderNumber))))));

            return MessageTestHelper.GetMessage(
                Purpose.Queuemanager,
                irem.ToString());
        }

        /// <summary>
        /// Puts three labOrder siblings under one labs element, each holding just an orderNumber.
        /// </summary>
        private IMessage GetMessageWithThreeLabsWithOrderNumbers(string orderNumber1, string orderNumber2, string orderNumber3)
        {
            // Sibling order in the XML follows the argument order, so orderNumber1 is the first
            // labOrder in the document.
            var irem =
                new System.Xml.Linq.XElement("iREM",
                    new System.Xml.Linq.XElement("encounters",
                        new System.Xml.Linq.XElement("encounter",
                            new System.Xml.Linq.XElement("labs",
                                new System.Xml.Linq.XElement("labOrder",
                                    new System.Xml.Linq.XElement("orderNumber", orderNumber1)),
                                new System.Xml.Linq.XElement("labOrder",
                                    new System.Xml.Linq.XElement("orderNumber", orderNumber2)),
                                new System.Xml.Linq.XElement("labOrder",
                                    new System.Xml.Linq.XElement("orderNumber", orderNumber3))))));

            // Wrapped the same way as the other builders, so the multi-order message differs from
            // the single-order ones only in its labs content.
            return MessageTestHelper.GetMessage(
                Purpose.Queuemanager,
                irem.ToString());
        }
    }
}
