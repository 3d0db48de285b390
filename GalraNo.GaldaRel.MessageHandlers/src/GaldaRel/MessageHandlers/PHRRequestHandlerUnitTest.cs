/*
 * Holds three AutomatedTestBase subclasses that supply PHR_REQ messages in different ways. The
 * first reads PHR_REQ export rows from the client and server databases. The second builds a
 * request in code, creating a fresh message on each call. The third loads a serialized export
 * message from an XML file beside the executable and overrides only the server-side list.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.IO;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;

#endregion

namespace GalraNo.GaldaRel.MessageHandlers
{

	/// <summary>
	/// Summary description for PHRRequestHandlerUnitTest
	/// </summary>
	public sealed class PHRRequestHandlerUnitTest : AutomatedTestBase
	{
		#region Constructor 

		public PHRRequestHandlerUnitTest (OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) 
			: base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
		{
		}


		#endregion


		#region AutomatedTestBase Overrides 

		protected override List<iGaldaRelMessage> CreateClientMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			using (ClientDatabaseConnection db = this.GetClientDBConnection()) 
			{

				GaldaRelExportMessageCollection	collection = new GaldaRelExportMessageCollection(db, 100);

				foreach (GaldaRelExportMessage export in collection)
				{
					if (export.Type == "PHR_REQ")
						list.Add (export);
				}

			}

			return list;
		}

		protected override List<iGaldaRelMessage> CreateServerMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			using (ClientDatabaseConnection db = this.GetServerDBConnection()) 
			{
				// The server side passes 500 as the second argument where the client side passes
				// 100; the type filter is the same.
				GaldaRelExportMessageCollection	collection = new GaldaRelExportMessageCollection(db, 500);

				foreach (GaldaRelExportMessage export in collection)
				{
					if (export.Type == "PHR_REQ")
						list.Add (export);
				}
			}

			return list;
		}

		#endregion
	}


	/// <summary>
	/// Builds a PHR request message in code.
	/// </summary>
	public sealed class PHRRequestHandlerUnitTestLutz : AutomatedTestBase
	{
		#region Constructor 

		public PHRRequestHandlerUnitTestLutz (OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) 
			: base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
		{
		}

		#endregion


		#region AutomatedTestBase Overrides 

		/// <summary>
		/// Builds a PHR_REQ export message whose body is an XML-serialized PHRRequest. The type
		/// GUID, the two practice GUIDs and the person GUID are fixed literals, while both Id
		/// values are new GUIDs. Two calls therefore give messages that differ only in the
		/// generated ids, including the id inside the serialized body.
		/// </summary>
		private GaldaRelExportMessage CreateExportMessage ()
		{
			GaldaRelExportMessage	retVal = new GaldaRelExportMessage();

			retVal.Id = Guid.NewGuid().ToString();

			retVal.Type = "PHR_REQ";
			retVal.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
			retVal.NXPracticeGUID = "AFD956AD-5E0E-4EC5-9431-455E9C97B44B";
			
			
			PHR.PHRRequest	msg = new PHR.PHRRequest();

			msg.Id = Guid.NewGuid().ToString();
			msg.NxPracticeId = "E41EE113-633C-4C07-A823-A8F4CDD1D2D5";
			msg.PersonID = "B82610AE-B241-4F16-A5A8-F0E20F052A94";
			
			retVal.Message = SerializationUtility.ToXml (msg);

			return retVal;
		}

		protected override List<iGaldaRelMessage> CreateClientMessages ()
		{
			// The client and server lists each get a separately built message, so they do not
			// share outer or inner Id values.
			return new List<iGaldaRelMessage>() {CreateExportMessage ()};
		}

		protected override List<iGaldaRelMessage> CreateServerMessages ()
		{
			return new List<iGaldaRelMessage>() {CreateExportMessage()};
		}

		#endregion
	}



		/// <summary>
	/// Summary description for PHRRequestHandlerUnitTest2 (Load message from a file.)
	/// </summary>
	public sealed class PHRRequestHandlerUnitTest2 : AutomatedTestBase
	{
		#region Constructor 

		public PHRRequestHandlerUnitTest2 (OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) 
			: base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
		{
		}


		#endregion


		#region AutomatedTestBase Overrides 
		
		protected override List<iGaldaRelMessage> CreateServerMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();
			GaldaRelExportMessage		msg;

			// The path joins the executable folder with a relative Unit Tests subfolder written
			// with a backslash; ReadAllText throws if the file is absent.
			string					strMessage = System.IO.File.ReadAllText (System.IO.Path.Combine (UtilityFunctions.GetExecutableFolder (), "Unit Tests\\phr.request.xml"));

			// The explicit cast throws InvalidCastException if the deserialized object is not a
			// GaldaRelExportMessage; a null result passes the cast and is added as a null entry.
			msg = (GaldaRelExportMessage)SerializationUtility.FromXml(ref strMessage, typeof(GaldaRelExportMessage));

			list.Add (msg);

			return list;
		}

		#endregion
	}
}
