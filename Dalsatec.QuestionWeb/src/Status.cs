using System;

namespace Dalsatec.QuestionWeb
{
    /// <summary>
    /// Summary description for Status.
    /// </summary>
    [Serializable]
    public class Status
    {
        #region Private fields

        private int m_ErrorCode = 0;

        private string m_ErrorDescription = "";

        #endregion Private fields

        #region Public Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="Status" /> class.
        /// </summary>
        public Status()
        {
            m_ErrorCode = 0;
        }

        #endregion Public Constructors


        #region Public Properties

        /// <summary>
        /// Gets or sets the error code.
        /// </summary>
        /// <value>The error code.</value>
        public Int32 ErrorCode
        {
            get { return m_ErrorCode; }
            set { m_ErrorCode = value; }
        }

        /// <summary>
        /// Gets or sets the error description.
        /// </summary>
        /// <value>The error description.</value>
        public string ErrorDescription
        {
            get { return m_ErrorDescription; }
            set { m_ErrorDescription = value; }
        }

        #endregion Public Properties


        #region Public Methods

        /// <summary>
        /// Determines whether this instance is error.
        /// </summary>
        /// <returns>
        /// 	<c>true</c> if this instance is error; otherwise, <c>false</c>.
        /// </returns>
        public bool IsError()
        {
            return (m_ErrorCode != 0);
        }

        #endregion Public Methods
    }
}
