using System;

namespace Dorrezo.Sdk.SureScripts.Impl.Internal.Listener
{
   /// <summary>
   /// Interface <c>ISccEventListener</c> describes a connector event listener
   /// for incoming messages from connector
   /// </summary>
   interface ISccEventListener
   {
      /// <summary>
      /// Event raised when and incoming event notification has been identified
      /// </summary>
      event EventHandler<SccEventListenerEventArgs> IncomingEvent;

      /// <summary>
      /// Called when an incoming message has been detected
      /// </summary>
      /// <param name='messageId'>The message identifier</param>
      /// <param name='timeStamp'>The time stamp of the incoming message</param>
      void FireIncomingEvent(string messageId, DateTime timeStamp);
   }
}
