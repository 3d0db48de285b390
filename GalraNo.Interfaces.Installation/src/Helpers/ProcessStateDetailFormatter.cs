/*
 * Turns a deployment process state into readable report text: a one-word result, a sentence
 * describing the status, then every log entry. The two status helpers are public and can be used
 * alone; GetProcessDetail calls both on the same status.
 */
using System;
using System.Text;
using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class ProcessStateDetailFormatter
    {
        /// <summary>
        /// Layout: "Result: Success" or "Result: Failure", a newline, the detailed sentence, a
        /// blank line, then each log entry followed by a blank line; an empty log leaves only the
        /// header lines.
        /// </summary>
        public static string GetProcessDetail(DeploymentProcessState state)
        {
            StringBuilder logText = new StringBuilder();
            logText.Append("Result: ");
            logText.Append(GetSimpleStatusString(state.Status));
            logText.Append(Environment.NewLine);
            logText.Append(GetDetailedStatusString(state.Status));
            logText.Append(Environment.NewLine);
            logText.Append(Environment.NewLine);
            foreach (var entry in state.Log)
            {
                logText.Append(entry);
                logText.Append(Environment.NewLine).Append(Environment.NewLine);
            }
            return logText.ToString();
        }

        public static string GetSimpleStatusString(DeploymentProcessStateStatus status)
        {
            string result;
            // Both success values count as Success; every other status, cancellations included,
            // reports Failure.
            if (status == DeploymentProcessStateStatus.Success || status == DeploymentProcessStateStatus.SuccessWithoutUpdatingHieGateway)
            {
                result = "Success";
            }
            else
            {
                result = "Failure";
            }
            return result;
        }

        public static string GetDetailedStatusString(DeploymentProcessStateStatus status)
        {
            string result;
            switch (status)
            {
                case DeploymentProcessStateStatus.ErrorExecutingAndChangesSuccessfullyUndone:
                    result = "Deployment Operation Failed and was Successfully Reverted";
                    break;
                case DeploymentProcessStateStatus.ErrorExecuting:
                    result = "Deployment Operation Failed";
                    break;
                case DeploymentProcessStateStatus.ErrorExecutingAndUndoingChanges:
                    result = "Deployment Operation Failed and Revert Operation also Failed";
                    break;
                case DeploymentProcessStateStatus.Success:
                    result = "Deployment Operation Succeeded";
                    break;
                case DeploymentProcessStateStatus.CancelledAndChangesSuccessfullyUndone:
                    result = "Deployment Operation was Cancelled";
                    break;
                case DeploymentProcessStateStatus.CancelledAndErrorUndoingChanges:
                    result = "Deployment Operation was Cancelled and Revert Operation also Failed";
                    break;
                // This message contains its own newline, so in the report the detailed status
                // spans two lines.
                case DeploymentProcessStateStatus.SuccessWithoutUpdatingHieGateway:
                    result = "Deployment Operation Succeeded." + Environment.NewLine + "Note: HIEGateway Not Updated. Either No Installation Found Or Registry Entry Is Missing.";
                    break;
                default:
                    // Unlisted values fall back to the enum's string form, which is the member
                    // name or, for an undefined value, its number, so new statuses still produce
                    // output.
                    result = "Deployment Operation Status: " + status;
                    break;
            }
            return result;
        }
    }
}
