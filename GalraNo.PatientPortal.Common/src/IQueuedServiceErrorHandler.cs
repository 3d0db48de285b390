/*
 * Callbacks for a queued WCF message that failed or raised an exception.
 */
using System;
using System.ServiceModel.Channels;

namespace GalraNo.PatientPortal.Common
{
   public interface IQueuedServiceErrorHandler
   {
      void MessageException(Message message,Exception ex);
      void MessageFailed(Message message);
   }
}
