namespace GalraNo.PatientPortal.Common
{
    /// <summary>
    /// Describes an e-mail notification
    /// </summary>
    public class EmailNotification
    {
        /// <summary>
        /// This is a plain data holder, and nothing in it checks that the addresses or the host are
        /// valid.
        /// </summary>
        string m_Host;


        /// <summary>
        /// Gets or sets the host.
        /// </summary>
        /// <value>The host.</value>
        public string Host
        {
            get { return m_Host; }
            set { m_Host = value; }
        }

        string m_ReceiverEmailAddress;


        /// <summary>
        /// Gets or sets the receiver email address.
        /// </summary>
        /// <value>The receiver email address.</value>
        public string ReceiverEmailAddress
        {
            get { return m_ReceiverEmailAddress; }
            set { m_ReceiverEmailAddress = value; }
        }

        string m_SenderEmailAddress;


        /// <summary>
        /// Gets or sets the sender email address.
        /// </summary>
        /// <value>The sender email address.</value>
        public string SenderEmailAddress
        {
            get { return m_SenderEmailAddress; }
            set { m_SenderEmailAddress = value; }
        }

        string m_MailSubject;


        /// <summary>
        /// Gets or sets the mail subject.
        /// </summary>
        /// <value>The mail subject.</value>
        public string MailSubject
        {
            get { return m_MailSubject; }
            set { m_MailSubject = value; }
        }

        string m_MailContent;


        /// <summary>
        /// Gets or sets the mail content.
        /// </summary>
        /// <value>The mail content.</value>
        public string MailContent
        {
            get { return m_MailContent; }
            set { m_MailContent = value; }
        }

        /// <summary>
        /// This defaults to false, so content is treated as plain text unless it is set.
        /// </summary>
        bool m_IsHtmlFormat;


        /// <summary>
        /// Gets or sets a value indicating whether this instance is HTML format.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is HTML format; otherwise, <c>false</c>.
        /// </value>
        public bool IsHtmlFormat
        {
            get { return m_IsHtmlFormat; }
            set { m_IsHtmlFormat = value; }
        }
    }
}
