using System;
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace Dorrezo.Sdk.Common
{
    /// <summary>
    /// Base class of the exceptions thrown by the SDK. Carries an optional
    /// error code, module and detail text.
    /// </summary>
    [Serializable]
    public abstract class SdkException : Exception
    {
        private CodedValue _ErrorCode;
        private string _Module;
        private string _Detail;

        /// <summary>
        /// Constructor.
        /// </summary>
        protected SdkException()
        {
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="message"></param>
        protected SdkException(string message)
            : base(message)
        {
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="message"></param>
        /// <param name="innerException"></param>
        protected SdkException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="message"></param>
        /// <param name="innerException"></param>
        /// <param name="errorCode"></param>
        protected SdkException(string message, Exception innerException, CodedValue errorCode)
            : base(message, innerException)
        {
            // The error code is set only by these two constructors; Module and Detail are set only
            // through their properties.
            _ErrorCode = errorCode;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="message"></param>
        /// <param name="errorCode"></param>
        protected SdkException(string message, CodedValue errorCode)
            : base(message)
        {
            _ErrorCode = errorCode;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        protected SdkException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        /// <summary>
        /// Detail text. Can be null.
        /// </summary>
        public string Detail
        {
            get { return _Detail; }
            set { _Detail = value; }
        }

        /// <summary>
        /// Module the error originated in. Can be null.
        /// </summary>
        public string Module
        {
            get { return _Module; }
            set { _Module = value; }
        }

        /// <summary>
        /// Error code. Can be null.
        /// </summary>
        public CodedValue ErrorCode
        {
            get { return _ErrorCode; }
            set { _ErrorCode = value; }
        }

        /// <summary>
        /// Serialization.
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.SerializationFormatter)]
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // The extra fields are not added, so they are lost when the exception is serialized.
            base.GetObjectData(info, context);
        }
    }
}
