/*
 * Unit tests for PatientXRefUpdater, using Rhino Mocks stubs of the user, logger, repository and
 * preferences. Each test builds a message row holding iREM XML, creates a new updater, sets the
 * preference expectation and calls UpdatePatientXRef. It then checks whether the repository's
 * InsertOrUpdatePatientXRef was called. The constructor must reject each null dependency. The
 * write must be skipped when the preference is false or any identifier is blank, and an exception
 * from the preferences must not escape the call.
 */
using System;
using System.Xml.Linq;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;
using GalraNo.Interfaces.QueueManager.Processing;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Processing
{
	[TestFixture]
	public class TestPatientXRefUpdater
	{
		/// <summary>
		/// These fields are recreated in SetUp before every test, so a test that sets one of them
		/// to null does not affect the other tests.
		/// </summary>
		private IUser user;
		private ICoreLogger logger;
		private INGDatabaseRepository repository;
		private IPreferences preferences;
		private PatientXRefUpdater sut;

		[SetUp]
		public void SetUp()
		{
			user = MockRepository.GenerateMock<IUser>();
			// Repeat.Any lets UserId be read any number of times; Test_Update_Patient_XRef expects
			// this "5" as the first argument written to the repository.
			user.Expect(u => u.UserId).Return("5").Repeat.Any();
			logger = MockRepository.GenerateMock<ICoreLogger>();
			repository = MockRepository.GenerateMock<INGDatabaseRepository>();
			preferences = MockRepository.GenerateMock<IPreferences>();
		}

		/// <summary>
		/// ExpectedException makes the test pass only when the constructor throws
		/// ArgumentNullException, so the assignment to sut never completes.
		/// </summary>
		[Test, ExpectedException(typeof (ArgumentNullException))]
		public void Test_Null_User_Throws_Exception()
		{
			user = null;
			sut = new PatientXRefUpdater(user, logger, repository, preferences);
		}

		[Test, ExpectedException(typeof (ArgumentNullException))]
		public void Test_Null_Logger_Throws_Exception()
		{
			logger = null;
			sut = new PatientXRefUpdater(user, logger, repository, preferences);
		}

		[Test, ExpectedException(typeof (ArgumentNullException))]
		public void Test_Null_Repository_Throws_Exception()
		{
			repository = null;
			sut = new PatientXRefUpdater(user, logger, repository, preferences);
		}

		[Test, ExpectedException(typeof (ArgumentNullException))]
		public void Test_Null_Preferences_Throws_Exception()
		{
			preferences = null;
			sut = new PatientXRefUpdater(user, logger, repository, preferences);
		}

		[Test]
		public void Test_Update_Patient_XRef_Returns_When_Preference_Is_False()
		{
			IMessageRow row = GetMessageRowWithIdentifiers("1", "2", "3");
			sut = new PatientXRefUpdater(user, logger, repository, preferences);
			preferences.Expect(p => p.UpdatePatientXRef).Return(false);
			sut.UpdatePatientXRef(row);
			// Arg<string>.Is.Anything matches every argument, so this assertion fails on any call
			// to InsertOrUpdatePatientXRef at all.
			repository.AssertWasNotCalled(r => r.InsertOrUpdatePatientXRef(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything));
		}

		[Test]
		public void Test_Update_Patient_XRef_Returns_When_Person_Id_Is_Blank()
		{
			// Only ngPersonID is blank and the other two identifiers are present, so the skip can
			// only come from the missing person id.
			IMessageRow row = GetMessageRowWithIdentifiers(string.Empty, "2", "3");
			sut = new PatientXRefUpdater(user, logger, repository, preferences);
			preferences.Expect(p => p.UpdatePatientXRef).Return(true);
			sut.UpdatePatientXRef(row);
			repository.AssertWasNotCalled( r => r.InsertOrUpdatePatientXRef(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything));
		}

		[Test]
		public void Test_Update_Patient_XRef_Returns_When_External_Person_Id_Is_Blank()
		{
			IMessageRow row = GetMessageRowWithIdentifiers("1", string.Empty, "3");
			sut = new PatientXRefUpdater(user, logger, repository, preferences);
			preferences.Expect(p => p.UpdatePatientXRef).Return(true);
			sut.UpdatePatientXRef(row);
			repository.AssertWasNotCalled( r => r.InsertOrUpdatePatientXRef(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything));
		}

		[Test]
		public void Test_Update_Patient_XRef_Returns_When_External_System_Id_Is_Blank()
		{
			IMessageRow row = GetMessageRowWithIdentifiers("1", "2", string.Empty);
			sut = new PatientXRefUpdater(user, logger, repository, preferences);
			preferences.Expect(p => p.UpdatePatientXRef).Return(true);
			sut.UpdatePatientXRef(row);
			repository.AssertWasNotCalled(r => r.InsertOrUpdatePatientXRef(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything));
		}

		[Test]
		public void Test_Update_Patient_XRef()
		{
			// The external system id goes into both header/externalSystem/id and
			// externalID/externalSystemID, so this test does not show which element the updater
			// reads.
			IMessageRow row = GetMessageRowWithIdentifiers("1", "2", "externalSystemId");
			sut = new PatientXRefUpdater(user, logger, repository, preferences);
			preferences.Expect(p => p.UpdatePatientXRef).Return(true);
			sut.UpdatePatientXRef(row);
			// The expected argument order is the user id from the mock, then ngPersonID, then the
			// external person id, then the external system id.
			repository.AssertWasCalled(r => r.InsertOrUpdatePatientXRef("5", "1", "2", "externalSystemId"));
		}

		[Test]
		public void Test_Exceptions_Are_Caught()
		{
			IMessageRow row = GetMessageRowWithIdentifiers("1", "2", "3");
			sut = new PatientXRefUpdater(user, logger, repository, preferences);
			// Reading the preference throws here; the test passes only if UpdatePatientXRef does
			// not let that exception escape and no repository write follows.
			preferences.Expect(p => p.UpdatePatientXRef).Throw(new Exception());
			sut.UpdatePatientXRef(row);
			repository.AssertWasNotCalled(r => r.InsertOrUpdatePatientXRef(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything));
		}

		// Private methods

		private IMessageRow GetMessageRowWithIdentifiers(string personId, string extPersonId, string externalSystemId)
		{
			// The row carries the message only as the XML string in ModifiedIREM.
			IMessageRow row = new MessageRowTestHelper();
			row.ModifiedIREM = GetIRemWithIdentifiers(personId, extPersonId, externalSystemId);
			return row;
		}

		private string GetIRemWithIdentifiers(string personId, string extPersonId, string externalSystemId)
		{
			// ngPersonID and the external id sit under demographics/patientInfo/ids; an empty
			// string argument produces an element with no text.
			var iRemXElement = new XElement("iREM",
							new XElement("header",
								new XElement("externalSystem",
								  new XElement("id", externalSystemId)
								)
							),
						   new XElement("demographics",
								new XElement("patientInfo",
									new XElement("ids",
											new XElement("ngPersonID", personId),
											new XElement("externalIDs",
													new XElement("externalID", 
														new XElement("id", extPersonId),
														new XElement("externalSystemID", externalSystemId)
													)
											)
									)
								)
						   )
					   );
			return iRemXElement.ToString();
		} 

	}
}
