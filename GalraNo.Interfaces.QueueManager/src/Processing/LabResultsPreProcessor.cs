/*
 * For lab-type message rows, copies the person's demographics from the original IREM into the
 * modified IREM through ChangePersonKeepIDs, then stores the edited IREM on the row. Rows of any
 * other type are left untouched.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.QueueManager.Processing
{
    public class LabResultsPreProcessor : ILabResultsPreProcessor
    {
        private ICoreLogger Logger
        {
            get;
            set;
        }

        public LabResultsPreProcessor(ICoreLogger logger)
        {
            if (logger == null)
            {
                throw new ArgumentNullException("Logger");
            }
            this.Logger = logger;
        }

        public void PreProcessMessage(IMessageRow messageRow)
        {
            if (!MessageTypeHelper.IsLabType(messageRow.Type))
            {
                return;
            }

            // Demographics are read from OriginalIREM, but the edit is applied to ModifiedIREM and
            // not rebuilt from the original.
            IRemReader originalIREMReader = new IRemReader(messageRow.OriginalIREM);
            IRemEditorBL editor = new IRemEditorBL(messageRow.ModifiedIREM, Logger);

            editor.ChangePersonKeepIDs(originalIREMReader.Demographics);

            messageRow.ModifiedIREM = editor.IRem;
        }
    }
}
