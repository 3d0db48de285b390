/*
 * Adapts System.Net.Mail.SmtpClient to ISmtpClient: the constructor creates one inner client, and
 * each interface member reads, writes or calls the matching member of it, so settings made through
 * the interface apply to later Send calls.
 */
using System;
using System.Net;
using System.Net.Mail;

namespace GalraNo.PatientPortal.Common
{
    /// <summary>
    /// Wrap <see cref="System.Net.Mail.SmtpClient"/> in an 
    /// implementation of <see cref="ISmtpClient"/>
    /// </summary>
    public sealed class SmtpClient : ISmtpClient
    {
        /// <summary>
        /// Private to this wrapper and never returned by any member; only the interface members
        /// reach it.
        /// </summary>
        private System.Net.Mail.SmtpClient m_Inner;

        #region ctor()
        /// <summary>
        /// Create an instance of <see cref="SmtpClient"/>
        /// </summary>
        public SmtpClient()
        {
            m_Inner = new System.Net.Mail.SmtpClient();
        }
        #endregion

        #region ISmtpClient Members

        string ISmtpClient.Host
        {
            get { return m_Inner.Host; }
            set { m_Inner.Host = value; }
        }

        int ISmtpClient.Port
        {
            get { return m_Inner.Port; }
            set { m_Inner.Port = value; }
        }

        TimeSpan ISmtpClient.Timeout
        {
            get { return TimeSpan.FromMilliseconds(m_Inner.Timeout); }
            // The TimeSpan is stored as whole milliseconds: 1.5 seconds becomes 1500, and
            // Math.Round rounds halves to even, so 2.5 ms becomes 2.
            set { m_Inner.Timeout = (int)Math.Round(value.TotalMilliseconds,0); }
        }

        ICredentialsByHost ISmtpClient.Credentials
        {
            get { return m_Inner.Credentials; }
            set { m_Inner.Credentials = value; }
        }

        void ISmtpClient.Send(MailMessage message)
        {
            m_Inner.Send(message);
        }

        SmtpDeliveryMethod ISmtpClient.DeliveryMethod
        {
            get { return m_Inner.DeliveryMethod; }
            set { m_Inner.DeliveryMethod = value; }
        }

        /// <summary>
        /// UserDefaultCredentials is backed by the inner client's UseDefaultCredentials property.
        /// </summary>
        bool ISmtpClient.UserDefaultCredentials
        {
            get { return m_Inner.UseDefaultCredentials; }
            set { m_Inner.UseDefaultCredentials = value; }
        }

        #endregion
    }
}
