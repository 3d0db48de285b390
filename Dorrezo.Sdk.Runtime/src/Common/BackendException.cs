using System.Runtime.Serialization;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Common
{
  /// <summary>
  /// This exception indicates an error in the Backend system.
  /// It most typically wraps some exceptions occurring as the
  /// result of internal fault processing.
  /// </summary>
  [System.Serializable]
  public class BackendException : SdkException
  {

    /// <summary>
    /// Constructor.
    /// </summary>
    public BackendException()
    {
    }

    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="message"></param>
    public BackendException(string message)
      : base(message)
    {
    }

    /// <summary>
    /// Constructor
    /// </summary>
    /// <param name="message"></param>
    /// <param name="innerException"></param>
    public BackendException(string message, System.Exception innerException)
      : base(message, innerException)
    {
    }

    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="message"></param>
    /// <param name="innerException"></param>
    /// <param name="errorCode"></param>
    public BackendException(string message, System.Exception innerException, CodedValue errorCode)
      : base(message, innerException, errorCode)
    {
    }

    /// <summary>
    /// Constructor
    /// </summary>
    /// <param name="message"></param>
    /// <param name="errorCode"></param>
    public BackendException(string message, CodedValue errorCode)
      : base(message, errorCode)
    {
    }

    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="info"></param>
    /// <param name="context"></param>
    protected BackendException(SerializationInfo info, StreamingContext context)
      : base(info, context)
    {
    }

  }
}
