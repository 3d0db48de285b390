/*
 * Test subclass of Alert that exposes the inherited lastFired, subjectLine and bodyText fields as
 * public read-write properties, so a test can set an alert's state directly, and wraps
 * CreateMailMessage in a public method to inspect the MailMessage built from that state.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.EmailNotification
{
    using System;
    using System.Net.Mail;

    using GalraNo.Interfaces.Common.EmailNotification;

    [Serializable]
    public class BaseAlertTest : Alert
    {
        #region Public Properties

        public DateTime LastFiredTime
        {
            get
            {
                return this.lastFired;
            }

            set
            {
                this.lastFired = value;
            }
        }

        public string SubjectLine
        {
            get
            {
                return this.subjectLine;
            }
            set
            {
                this.subjectLine = value;
            }
        }

        public string BodyText
        {
            get
            {
                return this.bodyText;
            }
            set
            {
                this.bodyText = value;
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Forwards to the inherited CreateMailMessage unchanged, passing options straight through.
        /// </summary>
        public MailMessage BaseCreateMailMessage(AlertSystemOptions options)
        {
            return CreateMailMessage(options);
        }

        #endregion
    }
}
