/*
 * Tests how UserCollector fills the /iREM/header/user node for the user given by the
 * Interface_User_Id option. One case expects an ApplicationException and no user node for id
 * 876871. The others use user 0 in practice 0002 and vary that user's provider: none, an existing
 * provider, and a provider id that matches no row. Each test edits the user and the provider-user
 * relation in the database, queues a USER entry and runs Collect. It then re-reads user 0 and
 * compares its fields with the node values, expecting contact information only when the provider
 * exists.
 */
using System;
using NUnit.Framework;
using NUnit.Framework.Extensions;
using GalraNo.Data;
using GalraNo.DataModel.Entities;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Contracts.IREM;

namespace GalraNo.Interfaces.UnitTest
{
	[TestFixture]
	public class TestUserCollector
	{
		private AgentInfo agentInfo;
		private EZiREM iREM;

		[SetUp]
		public void Init()
		{
			agentInfo = new AgentInfo( Helpers.agentName,
									   Helpers.agentName,
									   new SubClassAgentOptions(),
									   DBInfo.Instance.DSN,
									   DBInfo.Instance.Login,
									   DBInfo.Instance.Password,
									   null,
									   AgentBehaviorInfo.DirectionEnum.IN,
									   AgentBehaviorInfo.DTLFormatEnum.HL7,
									   AgentBehaviorInfo.ProcessingTypeEnum.NONE );

			// Only the query timeout is set here; each test sets Practice_Id and Interface_User_Id
			// itself before queueing its entry.
			agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
			iREM = new EZiREM( agentInfo );

			//set up the IREM to have a location for the UR information to go
			iREM.CreateNode( "/iREM/header" );
		}

		[TearDown]
		public void TearDown()
		{
			if( agentInfo != null )
			{
				agentInfo.Dispose();
				agentInfo = null;
			}
		}

		[Test]
		public void Test_InvalidUserID()
		{
			// Assert.Fail raises NUnit's AssertionException, which the ApplicationException catch
			// does not take. The test therefore fails if Collect returns normally and passes only
			// when Collect throws ApplicationException.
			try
			{
				agentInfo.Options["Practice_Id"] = new NGValue("0002");
				agentInfo.Options["Interface_User_Id"] = new NGValue(876871);

				// Purpose.USER is all the entry carries; every id argument is Guid.Empty, so the
				// collector has to take the user from the agent options.
				Guid queueEntryId =
					DBHelpers.AddQueueEntry( agentInfo, Guid.Empty, Guid.Empty, Purpose.USER,
                                             Guid.Empty );
				QueueEntryCollection queueEntryCollection = new QueueEntryCollection( agentInfo, queueEntryId );

				//now get the data the collector collects
				UserCollector uc = new UserCollector( agentInfo );
				uc.Collect( iREM, queueEntryCollection[0] );
				Assert.Fail();
			}
			catch (ApplicationException)
			{
				// Passing also requires that the failed Collect left no header/user node in the
				// document.
				Assert.IsTrue( null == iREM.GetNode( "/iREM/header/user" ) );
			}
		}

		[Test]
		public void Test_UserNoProvider()
		{
			// Loads user 0 and clears its provider link, committing through a DB client that is
			// disposed right after the commit.
			UserCollection userCollection = new UserCollection( agentInfo, 0 );
			userCollection[0].ProviderId = Guid.Empty;
            using (var client = agentInfo.CreateDBClient())
			    userCollection.Commit( client );
            
			// Also removes any user 0 relation in practice 0002 that the other tests may have
			// left, so no provider link remains for user 0 in that practice.
			DBHelpers.RemoveProviderUserReln( 0, "0002" );

			agentInfo.Options["Practice_Id"] = new NGValue("0002");
			agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.USER, Guid.Empty );
			QueueEntryCollection queueEntryCollection = new QueueEntryCollection( agentInfo, queueEntryId );
            
			UserCollector uc = new UserCollector( agentInfo );
			uc.Collect( iREM, queueEntryCollection[0] );

			// Re-read after Collect so the expected values come from the stored row, not from the
			// copy edited above.
			userCollection = new UserCollection( agentInfo, 0 );
			// 0.ToString() is "0", the Interface_User_Id set above.
			Assert.IsTrue( 0.ToString() == iREM.GetNodeValue( "/iREM/header/user/id" ) );
			Assert.IsTrue( userCollection[0].LastName == iREM.GetNodeValue( "/iREM/header/user/name/lastName" ) );
			Assert.IsTrue( userCollection[0].FirstName == iREM.GetNodeValue( "/iREM/header/user/name/firstName" ) );
			// The middleName node is checked against the MiddleInitial property.
			Assert.IsTrue( userCollection[0].MiddleInitial == iREM.GetNodeValue( "/iREM/header/user/name/middleName" ) );
			// With no provider linked, the collector must write no contactInfo node at all, not
			// even an empty one.
			Assert.IsNull( iREM.GetNode( "/iREM/header/user/contactInfo" ) );
		}

		[Test]
		public void Test_UserWithProvider()
		{
            UserCollection userCollection = new UserCollection(agentInfo, 0);
            // Links user 0 to DBHelpers.ProviderId both on the user row and through the practice
            // 0002 relation created next.
            userCollection[0].ProviderId = DBHelpers.ProviderId;
            using (var client = agentInfo.CreateDBClient())
                userCollection.Commit(client);

			DBHelpers.CreateUserProviderReln( userCollection[0].userID, DBHelpers.ProviderId, "0002" );

			agentInfo.Options["Practice_Id"] = new NGValue("0002");
			agentInfo.Options["Interface_User_Id"] = new NGValue(0);

			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.USER, Guid.Empty );
			QueueEntryCollection queueEntryCollection = new QueueEntryCollection( agentInfo, queueEntryId );
            
			UserCollector uc = new UserCollector( agentInfo );
            uc.Collect(iREM, queueEntryCollection[0]);

			userCollection = new UserCollection( agentInfo, 0 );
			Assert.IsTrue( 0.ToString() == iREM.GetNodeValue( "/iREM/header/user/id" ) );
			Assert.IsTrue( userCollection[0].LastName == iREM.GetNodeValue( "/iREM/header/user/name/lastName" ) );
			Assert.IsTrue( userCollection[0].FirstName == iREM.GetNodeValue( "/iREM/header/user/name/firstName" ) );
			Assert.IsTrue( userCollection[0].MiddleInitial == iREM.GetNodeValue( "/iREM/header/user/name/middleName" ) );

			// The expected contact values come from the provider row. Phone and PhoneExt map to
			// work, Fax maps to workFax and HomeFax maps to homeFax.
			ProviderCollection providerCollection = new ProviderCollection( agentInfo, DBHelpers.ProviderId );
			Assert.IsTrue( providerCollection[0].AddressLine1 == iREM.GetNodeValue( "/iREM/header/user/contactInfo/address/addr1" ) );
			Assert.IsTrue( providerCollection[0].AddressLine2 == iREM.GetNodeValue( "/iREM/header/user/contactInfo/address/addr2" ) );
			Assert.IsTrue( providerCollection[0].City == iREM.GetNodeValue( "/iREM/header/user/contactInfo/address/city" ) );
			Assert.IsTrue( providerCollection[0].State == iREM.GetNodeValue( "/iREM/header/user/contactInfo/address/state" ) );
			Assert.IsTrue( providerCollection[0].Zip == iREM.GetNodeValue( "/iREM/header/user/contactInfo/address/zip" ) );
			Assert.IsTrue( providerCollection[0].HomePhone == iREM.GetNodeValue( "/iREM/header/user/contactInfo/home/number" ) );
			Assert.IsTrue( providerCollection[0].Phone == iREM.GetNodeValue( "/iREM/header/user/contactInfo/work/number" ) );
			Assert.IsTrue( providerCollection[0].PhoneExt == iREM.GetNodeValue( "/iREM/header/user/contactInfo/work/extension" ) );
			Assert.IsTrue( providerCollection[0].MobilePhone == iREM.GetNodeValue( "/iREM/header/user/contactInfo/mobile/number" ) );
			Assert.IsTrue( providerCollection[0].EmailAddress == iREM.GetNodeValue( "/iREM/header/user/contactInfo/email" ) );
			Assert.IsTrue( providerCollection[0].HomeFax == iREM.GetNodeValue( "/iREM/header/user/contactInfo/homeFax/number" ) );
			Assert.IsTrue( providerCollection[0].Fax == iREM.GetNodeValue( "/iREM/header/user/contactInfo/workFax/number" ) );
			Assert.IsTrue( providerCollection[0].Pager == iREM.GetNodeValue( "/iREM/header/user/contactInfo/pager/number" ) );

			// Removes the relation so later tests start without a provider link for user 0 in
			// practice 0002.
			DBHelpers.RemoveProviderUserReln( userCollection[0].userID, "0002" );
		}

		[Test]
		public void Test_UserProviderNotFound()
		{
			UserCollection userCollection = new UserCollection( agentInfo, 0 );
			// A new random Guid, so both the user row and the relation point at a provider id with
			// no provider row behind it.
			userCollection[0].ProviderId = Guid.NewGuid();
            using (var client = agentInfo.CreateDBClient())
			    userCollection.Commit( client );
			// User id 0 is passed directly; it is the same user loaded above.
			DBHelpers.CreateUserProviderReln( 0, userCollection[0].ProviderId, "0002" );

			agentInfo.Options["Practice_Id"] = new NGValue("0002");
			agentInfo.Options["Interface_User_Id"] = new NGValue(0);

			Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo, Guid.Empty, Guid.Empty, Purpose.USER, Guid.Empty );
			QueueEntryCollection queueEntryCollection = new QueueEntryCollection( agentInfo, queueEntryId );

			UserCollector uc = new UserCollector( agentInfo );
			uc.Collect( iREM, queueEntryCollection[0] );

			userCollection = new UserCollection( agentInfo, 0 );
			Assert.IsTrue( 0.ToString() == iREM.GetNodeValue( "/iREM/header/user/id" ) );
			Assert.IsTrue( userCollection[0].LastName == iREM.GetNodeValue( "/iREM/header/user/name/lastName" ) );
			Assert.IsTrue( userCollection[0].FirstName == iREM.GetNodeValue( "/iREM/header/user/name/firstName" ) );
			Assert.IsTrue( userCollection[0].MiddleInitial == iREM.GetNodeValue( "/iREM/header/user/name/middleName" ) );

			ProviderCollection providerCollection = new ProviderCollection( agentInfo, DBHelpers.ProviderId );
			// A provider id with no matching row must still yield the user's name fields but no
			// contactInfo node.
			Assert.IsNull( iREM.GetNode( "/iREM/header/user/contactInfo" ) );
            DBHelpers.RemoveProviderUserReln(0, "0002");
		}
	}
}
