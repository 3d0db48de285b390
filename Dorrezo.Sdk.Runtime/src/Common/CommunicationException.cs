using System;
using System.Runtime.Serialization;

using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.Common
{
  /// <summary>
  /// Exception thrown from web service client during client-server communication.
  /// </summary>
  [Serializable]
  public class CommunicationException : SdkException
  {
    /// <summary>
    /// Standard constructor.
    /// </summary>
    public CommunicationException()
    {
    }

    /// <summary>
    /// Constructor with error message argument.
    /// </summary>
    /// <param name="message">Error message.</param>
    public CommunicationException(string message): base(message)
    {
    }

    /// <summary>
    /// Constructor with error message argument and wrapped inner exception.
    /// Used when wrapping other exceptions.
    /// </summary>
    /// <param name="message">Error message.</param>
    /// <param name="innerException">Wrapped exception.</param>
    public CommunicationException(string message, Exception innerException) : base(message, innerException)
    {
    }

    /// <summary>
    /// Constructor with error message argument, wrapped inner exception and 
    /// specification vocabulary error code entry.
    /// </summary>
    /// <param name="message">Error message.</param>
    /// <param name="innerException">Wrapped exception.</param>
    /// <param name="errorCode">Error code vocabulary entry that indicates error cause.</param>
    public CommunicationException(string message, Exception innerException, CodedValue errorCode) : base(message, innerException, errorCode)
    {
    }

    /// <summary>
    /// Constructor with error message argument and 
    /// specification vocabulary error code entry.
    /// </summary>
    /// <param name="message">Error message.</param>
    /// <param name="errorCode">Error code vocabulary entry that indicates error cause.</param>
    public CommunicationException(string message, CodedValue errorCode)
      : base(message, errorCode)
    {
    }


    /// <summary>
    /// Called by serialization services to get serialized properties.
    /// </summary>
    protected CommunicationException(SerializationInfo info, StreamingContext context) : base(info, context)
    {
    }
  }
}
