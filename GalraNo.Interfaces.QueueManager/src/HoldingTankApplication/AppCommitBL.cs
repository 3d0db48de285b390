/*
 * Drives the commit of queued messages, either every message in the grid or the current selection.
 * Both paths feed one workflow. It counts messages in the HoldingTank or Unprocessed state and
 * asks the user to confirm with that count. Unless the user cancels, it hands the whole list to
 * the commit business logic, reports the result and selects the result's held messages in the
 * grid.
 */
namespace GalraNo.Interfaces.QueueManager.HoldingTankApplication
{
	using System.Collections.Generic;
	using System.Linq;
	using Contracts.HoldingTankApplication;
	using Contracts.Core;
	using Contracts.Permissions;
	using Contracts.UI;
	using Contracts.BusinessLogic;
    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.Common;

	public class AppCommitBL : IAppCommitBL
	{
		#region Constructor

		public AppCommitBL(	
			ICoreLogger logger,
			IMessageSelectionMediator<IMessage> messageSelection,
			IGridUI gridUI,
			ICommitConfirmInput confirmInput, 
			ICommitResultReporter reporter,
			ICommitBusinessLogic commitBL)
		{
			if (logger == null)
				throw new System.ArgumentNullException("Logger");
			if (messageSelection == null)
				throw new System.ArgumentNullException("MessageSelection");
			if (gridUI == null)
				throw new System.ArgumentNullException("GridUI");
			if (confirmInput == null)
				throw new System.ArgumentNullException("CommitConfirmInput");
			if (reporter == null)
				throw new System.ArgumentNullException("CommitResultReporter");
			if (commitBL == null)
				throw new System.ArgumentNullException("CommitBusinessLogic");

			Logger = logger;
			MessageSelection = messageSelection;
			GridUI = gridUI;
			ConfirmInput = confirmInput;
			Reporter = reporter;
			CommitBL = commitBL;
		}

		#endregion

		#region Properties


		private ICoreLogger Logger { get; set; }
		private IMessageSelectionMediator<IMessage> MessageSelection { get; set; }
		private IGridUI GridUI { get; set; }
		private ICommitConfirmInput ConfirmInput { get; set; }
		private ICommitResultReporter Reporter { get; set; }
		private ICommitBusinessLogic CommitBL { get; set; }

		#endregion

		#region Commit Methods

		#region Public Methods

		public void CommitAll()
		{
			List<IMessage> allMessages = GridUI.GetAllMessages();
			Commit(allMessages);
		}

		public void CommitSelected()
		{
			List<IMessage> selectedIDs = MessageSelection.SelectedMessages;
			Commit(selectedIDs);
		}

		#endregion

		#region Commit Workflow

		/// <summary>
		/// Example: five messages, three in HoldingTank, one Unprocessed and one in another state,
		/// prompt with 4, yet all five go to CommitBL.Commit; any filtering is left to it.
		/// </summary>
		private void Commit(List<IMessage> messages)
		{
			int numberOfValidMessages = GetValidMessageCount(messages);
				

			if (ConfirmInput.GetConfirmInput(numberOfValidMessages) == CommitConfirmAction.Cancel)
			{
				Logger.Info("AppCommitBL: User Cancelled.");
				return;
			}

            CommitResult result = CommitBL.Commit(messages);

			Reporter.ReportResult(result);

			// Runs after reporting, so the grid selection changes only once the result has been
			// shown.
			GridUI.SelectIDs(result.Holds);
		}

		#endregion


		/// <summary>
		/// A null list throws from Enumerable.Count; an empty list gives 0, and the user is still
		/// asked to confirm.
		/// </summary>
		public int GetValidMessageCount(List<IMessage> messages)
		{
			return messages.Count(m => m.State == QueueEntryState.State.HoldingTank || m.State == QueueEntryState.State.Unprocessed);
		}

		#endregion
	}
}
