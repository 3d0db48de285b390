/*
 * Bundles a PaymentException category with a code and a message as serializable data. It does not
 * derive from System.Exception, so it cannot be thrown.
 */
using System;

namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    [Serializable]
    public class StatementPaymentException
    {
        public PaymentException ExceptionType
        {
            get { return m_exceptionType; }
            set { m_exceptionType = value; }
        }
        public string ExceptionCode { get { return m_exceptionCode; } set { m_exceptionCode = value; } }
        public string ExceptionMessage { get { return m_exceptionMessage; } set { m_exceptionMessage = value; } }

        /// <summary>
        /// Both strings start as string.Empty, so a default-constructed instance has an empty code
        /// and message and ExceptionType NoException (0).
        /// </summary>
        private string m_exceptionCode = string.Empty; private string m_exceptionMessage = string.Empty; private PaymentException m_exceptionType;

        public StatementPaymentException()
        {
        }

        /// <summary>
        /// Arguments are stored as given, so a null argument replaces the empty-string default set
        /// by the field initializers.
        /// </summary>
        public StatementPaymentException(PaymentException ExceptionType, string ExceptionCode, string ExceptionMessage)
        {
            m_exceptionType = ExceptionType;
            m_exceptionCode = ExceptionCode;
            m_exceptionMessage = ExceptionMessage;
        }
    }
}
