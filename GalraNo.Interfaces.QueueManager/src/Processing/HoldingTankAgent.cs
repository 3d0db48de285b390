/*
 * Reprocesses one stored queue message by replaying the row's ModifiedIREM XML through a CDTImport
 * business layer, which receives this agent as its importer. ProcessMessage loads the XML into an
 * EZiREM, starts the layer, raises OnMessageParsed with that document and records the outcome on
 * the row. A success sets ImportSuccess; any exception sets HoldingTank, and the exception message
 * goes into the comment. Errors are not rethrown, so callers learn the outcome only from the row.
 */
namespace GalraNo.Interfaces.QueueManager.Processing
{
	using System;
	using Contracts.Processing;
	using Contracts.Core;
	using DTL;
	using Common;
	using BusinessLogicLayer;
	using TransportLayer;

	public class HoldingTankAgent : IHoldingTankAgent, IImporter
	{
		#region Constructor

		public HoldingTankAgent(AgentInfo agentInfo)
		{
			if (agentInfo == null)
				throw new ArgumentNullException("AgentInfo");

			AgentInfo = agentInfo;
		}

		#endregion

		#region Properties

		private AgentInfo AgentInfo { get; set; }

		#endregion

		#region Methods

		public void ProcessMessage(IMessageRow messageRow)
		{
			IBusinessLogicLayer bl = null;
			try
			{
				bl = new CDTImport(AgentInfo, this);
				var irem = new EZiREM(AgentInfo);
				irem.PreserveWhitespace = true;
				// If LoadXml throws, bl already exists, so the finally block calls Stop even
				// though Start never ran.
				irem.LoadXml(messageRow.ModifiedIREM);

				bl.Start();

				// Copying the event to a local means a subscriber removed between the null check
				// and the call cannot cause a NullReferenceException; the second document argument
				// is passed as null.
				EventHandler<MessageParsedEventArgs> handler = OnMessageParsed;
				if (handler != null)
				{
					handler(this, new MessageParsedEventArgs(irem, (EZiREM)null));
				}

                messageRow.Comments = "Reprocessed by Holding Tank : Success";
                messageRow.State = QueueEntryState.State.ImportSuccess;
			}
			catch (HoldingTankException exception)
			{
                messageRow.Comments = "Reprocessed by Holding Tank : Error : " + exception.Message;
                messageRow.State = QueueEntryState.State.HoldingTank;
			}
			catch (AckErrorException exception)
			{
                messageRow.Comments = "Reprocessed by Holding Tank : AckErrorException : " + exception.Message;
                messageRow.State = QueueEntryState.State.HoldingTank;
			}
			catch(Exception exception)
            {
                messageRow.Comments = "Reprocessed by Holding Tank : Exception : " + exception.Message;
                messageRow.State = QueueEntryState.State.HoldingTank;
			} 
			finally
			{
				if(bl != null)
					bl.Stop();
			}
		}
		#endregion


		#region IImporter Members

		public event EventHandler<MessageParsedEventArgs> OnMessageParsed;

		#endregion

		#region IDisposable Members

		/// <summary>
		/// Disposes the AgentInfo passed to the constructor, so the agent owns it and the caller
		/// must not use it afterwards.
		/// </summary>
		public void Dispose()
		{
			if (AgentInfo != null)
			{
				AgentInfo.Dispose();
			}
		}

		#endregion

		#region IDTL Members

		public void Start()
		{
			//No need to do anything since this uses an existing
			//EZIREM rather than a raw message. 
		}

		public void Stop()
		{
			//No need to do anything since this uses an existing
			//EZIREM rather than a raw message. 
		}

		#endregion
	}
}
