/*
 * Shows a text report of finished installs. For each installer it writes the environment name and
 * whether SuccessStatus is Success. For failures it adds a readable reason from GetResultString
 * and any recorded inner error. The report is rebuilt whenever the list is set, through the
 * constructor or the property setter.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace RosettaNetworkUpdate
{
    public partial class InstallationResultsControl : UserControl
    {
        List<EnvironmentInstaller> environmentInstallers = new List<EnvironmentInstaller>();

        public InstallationResultsControl(List<EnvironmentInstaller> installerList)
        {
            InitializeComponent();
            // The field keeps the caller's list itself, so later changes to that list appear only
            // after the property is set again.
            environmentInstallers = installerList;
            RefreshUI();
        }

        public List<EnvironmentInstaller> EnvironmentInstallers
        {
            get { return environmentInstallers; }
            set
            {
                environmentInstallers = value;
                RefreshUI();
            }
        }

        /// <summary>
        /// Example: a VCF failure with message "x" gives "Environment: " plus the name, "Result:
        /// Update Failed", "Reason: GalraNo.Vcf File Not Found" and "Inner Error: x", then a blank
        /// line. A success gives only the first line, "Result: Update Succeeded" and the blank
        /// line.
        /// </summary>
        private void RefreshUI()
        {
            resultsTextBox.Text = "";

            string resultString = "";
            foreach (EnvironmentInstaller installer in environmentInstallers)
            {
                resultString += "Environment: " + installer.Name + Environment.NewLine;
                resultString += "Result: Update ";
                if (installer.SuccessStatus.Status == Status.Success)
                {
                    resultString += "Succeeded" + Environment.NewLine;
                }
                else
                {
                    resultString += "Failed" + Environment.NewLine;
                    resultString += "Reason: " + GetResultString(installer.SuccessStatus.Status) + Environment.NewLine;
                    // An empty InnerError skips this line; successful installs never print one.
                    if(installer.SuccessStatus.InnerError != "")
                    {
                        resultString += "Inner Error: " + installer.SuccessStatus.InnerError + Environment.NewLine;
                    }
                }
                resultString += Environment.NewLine;
            }
            resultsTextBox.Text = resultString;
        }

        /// <summary>
        /// Maps each listed Status value to a user-facing phrase; any other value falls through to
        /// "Unknown Error".
        /// </summary>
        private string GetResultString(Status installStatus)
        {
            switch (installStatus)
            {
                case Status.BackUpPathNotCreatable:
                    return "Unable To Create Back Up Path";
                case Status.BackUpPathNotDeleteable:
                    return "Unable To Delete From Back Up Path";
                case Status.BackUpPathNotWritable:
                    return "Unable To Write To Back Up Path";
                case Status.EnvironmentRootNotFound:
                    return "Environment Root Path Not Found";
                case Status.ErrorBackingUp:
                    return "Error While Backing Up Previous Installation";
                case Status.ErrorCopyingFiles:
                    return "Error Installing New Version";
                case Status.ErrorRollingBack:
                    return "Error While Rolling Back Update";
                case Status.HTPathNotDeleteable:
                    return "Unable To Delete From Rosetta Holding Tank Path";
                case Status.HTPathNotFound:
                    return "Rosetta Holding Tank Path Not Found";
                case Status.HTPathNotWritable:
                    return "Unable To Write to Rosetta Holding Tank Path";
                case Status.NotRun:
                    return "Update Not Run";
                case Status.Success:
                    return "Success";
                case Status.VCFFileNotFound:
                    return "GalraNo.Vcf File Not Found";
                case Status.VCFFileNotWritable:
                    return "Unable to Update GalraNo.Vcf File";
                case Status.NoDBConnection:
                    return "Unable to Connect to the Database";
                case Status.ErrorWritingTriggers:
                    return "Error Installing Database Triggers";
                default:
                    return "Unknown Error";
            }
        }


    }
}
