/*
 * Event arguments that hand a MoveResult from a workflow step to its event handlers.
 */
using System;

namespace GalraNo.Interfaces.Installation.Contracts.UI.Workflow
{
    public class MoveResultEventArgs : EventArgs
    {
        public MoveResultEventArgs(MoveResult moveResult)
        {
            MoveResult = moveResult;
        }

        public MoveResult MoveResult { get; set; }
    }
}
