/*
 * Unenrolls from sharing every practice whose enrollment flag is true, and re-enrolls the same
 * practices on rollback. LoadConfiguration gives the repository its database connection and must
 * run first. Execute reads the map of practices to flags and keeps it in
 * practicesShareEnrollmentStatus. That map is the only state Revert uses to decide which practices
 * to enroll again. Both methods turn any exception into a Failure result that carries only the
 * exception message.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Database;

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    public class UninstallUnenrollFromShare : IProcessComponent, IProgressEventHandler
    {
        private PracticeMiscRepository practiceMiscRepository;
        /// <summary>
        /// Practice id mapped to enrollment flag, as read by Execute; it stays null until
        /// GetPracticesShareEnrolments returns, which Revert checks.
        /// </summary>
        private Dictionary<string, bool> practicesShareEnrollmentStatus;

        public UninstallUnenrollFromShare(PracticeMiscRepository practiceMiscRepository)
        {
            this.practiceMiscRepository = practiceMiscRepository;
        }

        #region IProgressEventHandler Implementation

        public event EventHandler<ProgressEventArgs> ProgressChanged;
        #endregion

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            practiceMiscRepository.DatabaseConnection = configuration.DatabaseConnection;
        }

        public OperationResult Execute()
        {
            OperationResult result;
            try
            {
                practicesShareEnrollmentStatus = practiceMiscRepository.GetPracticesShareEnrolments();
                // The query is lazy and runs in the foreach; for a map like {A: true, B: false, C:
                // true} it yields A and C.
                var practicesToUnenroll = from pId in practicesShareEnrollmentStatus.Keys where practicesShareEnrollmentStatus[pId] select pId;
                foreach (var practiceId in practicesToUnenroll)
                {
                    practiceMiscRepository.UnEnrollPractice(practiceId);
                }

                result = new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception e)
            {
                result = new OperationResult { Status = OperationStatus.Failure, Error = e.Message };
            }

            return result;
        }

        public OperationResult Revert()
        {
            OperationResult result;
            try
            {
                // Null when Execute never ran or failed while reading the map; nothing is enrolled
                // then and Revert still reports success.
                if (practicesShareEnrollmentStatus != null)
                {
                    // Uses the full saved map, so if Execute stopped partway through unenrolling,
                    // practices it never reached are enrolled again as well.
                    var practicesToEnroll = from pId in practicesShareEnrollmentStatus.Keys where practicesShareEnrollmentStatus[pId] select pId;
                    foreach (var practiceId in practicesToEnroll)
                    {
                        practiceMiscRepository.EnrollPractice(practiceId);
                    }
                }

                result = new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception e)
            {
                result = new OperationResult { Status = OperationStatus.Failure, Error = e.Message };
            }

            return result;
        }

        protected void UpdateProgress(string description)
        {
            if (ProgressChanged != null)
            {
                var args = new ProgressEventArgs { CurrentStateInfo = description, PercentComplete = -1 };
                ProgressChanged(this, args);
            }
        }
    }
}
