/*
 * Event arguments that carry a row count, which is zero unless a count is given to the
 * constructor, and can be changed later.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.UI;


namespace GalraNo.Interfaces.QueueManager
{
    class RowCountEventArgs : EventArgs
    {
        public RowCountEventArgs()
        {
            Count = 0;
        }

        public RowCountEventArgs(int count)
        {
            Count = count;
        }

        public int Count { get; set; }
    }
}
