using System;
using System.Runtime.Serialization;
using Dorrezo.Sdk.Runtime;

namespace Dorrezo.Sdk.Common
{
   /// <summary>
   /// Exceptions of this type are generally non recoverable in the web apps and are to be
   /// used in the scenario of a serious problem that cannot be corrected by the app logic.
   /// <para>
   /// The message should be internal messages suitable for writing to a log file
   /// for later analysis.
   /// </para>
   /// </summary>
   [Serializable]
   public class InternalException : SdkException
   {
      /// <summary>
      /// Default constructor.
      /// </summary>
      public InternalException()
         : base()
      {
      }

      /// <summary>
      /// Constructs an Exception with an appropriate message.
      /// </summary>
      /// <param name="message">Log message</param>
      public InternalException(string message)
         : base(message)
      {
      }

      /// <summary>
      /// Constructs an Exception with an appropriate message and an inner exception.
      /// </summary>
      /// <param name="message">Log message</param>
      /// <param name="innerException">Inner exception</param>
      public InternalException(string message, Exception innerException)
         : base(message, innerException)
      {
      }

      /// <summary>
      /// Constructs an Exception with an appropriate message, an inner exception, and a coded value error code.
      /// </summary>
      /// <param name="message">Log message</param>
      /// <param name="innerException">Inner exception</param>
      /// <param name="errorCode">coded value, not yet defined</param>
      public InternalException(string message, Exception innerException, CodedValue errorCode)
         : base(message, innerException, errorCode)
      {
      }

      /// <summary>
      /// Constructs an Exception with an appropriate message, and an error code.
      /// </summary>
      /// <param name="message">Log message</param>
      /// <param name="errorCode">coded value, not yet defined</param>
      public InternalException(string message, CodedValue errorCode)
         : base(message, errorCode)
      {
      }

      /// <summary>
      /// Serialization constructor
      /// </summary>
      /// <param name="info">serialization info</param>
      /// <param name="context">serialization context</param>
      protected InternalException(SerializationInfo info, StreamingContext context)
         : base(info, context)
      {
      }

      /// <summary>
      /// Used when only a code matters: the message is empty and there is no inner exception.
      /// </summary>
      internal InternalException(CodedValue errorCode)
         : base(String.Empty, null, errorCode)
      {
      }

   }
}
