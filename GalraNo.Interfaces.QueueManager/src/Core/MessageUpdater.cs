/*
 * Brings a message's original and modified IREM text up to date by running each through an
 * IREMUpgradeMgr keyed by the message's queue id, and writes the results back onto the message. A
 * failed upgrade is reported through the error reporter and blanks that text rather than throwing.
 */
namespace GalraNo.Interfaces.QueueManager.Core
{
    using System;
    using GalraNo.Hie.Configuration;
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.UI.Error;

    public class MessageUpdater : IMessageUpdater
    {
        public MessageUpdater()
            : this(new FormErrorReporter())
        {
        }

        public MessageUpdater(IErrorReporter errorReporter)
        {
            if (errorReporter == null)
            {
                throw new ArgumentNullException("ErrorReporter");
            }

            this.ErrorReporter = errorReporter;
        }

        public IErrorReporter ErrorReporter { get; set; }

        public void UpdateMessage(IMessage message)
        {
            // The original goes first because an empty modified text is replaced by the already
            // upgraded original, which is itself empty if that upgrade failed.
            this.UpdateOriginalMessage(message);
            this.UpdateModifiedMessage(message);
        }

        private void UpdateOriginalMessage(IMessage message)
        {
            message.OriginalIREM = this.GetUpdatedIREM(message.QueueId, message.OriginalIREM);
        }

        private void UpdateModifiedMessage(IMessage message)
        {
            // Only an exact empty string is copied over; a null modified text does not match and
            // is sent through the upgrade.
            if (message.ModifiedIREM == string.Empty)
            {
                message.ModifiedIREM = message.OriginalIREM;
                return;
            }

            message.ModifiedIREM = this.GetUpdatedIREM(message.QueueId, message.ModifiedIREM);
        }

        private string GetUpdatedIREM(string queueId, string irem)
        {
            var upgradeMgr = new IREMUpgrade.IREMUpgradeMgr(irem);
            var upgradeResult = upgradeMgr.Upgrade(queueId);
            if (upgradeResult.Status == UpgradeResult.UpgradeResultStatus.Failure)
            {
                var errorString = this.GetErrorStringFromUpgradeResult(upgradeResult);
                this.ErrorReporter.ReportError("Error Upgrading Message", errorString);
                return string.Empty;
            }

            return upgradeMgr.IREM;
        }

        private string GetErrorStringFromUpgradeResult(UpgradeResult upgradeResult)
        {
            // With error activities "A" and "B" the result is this header, then "A" and "B" each
            // followed by a newline; with no error activities only the header remains.
            var errorString = "Error executing following actions:\r\n";
            foreach (var activity in upgradeResult.UpgradeActivities)
            {
                if (activity.ActivityIndicator == ActivityIndicator.Error)
                {
                    errorString += activity.Description + System.Environment.NewLine;
                }
            }

            return errorString;
        }
    }
}
