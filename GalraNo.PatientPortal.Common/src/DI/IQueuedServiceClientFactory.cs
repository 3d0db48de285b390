/*
 * Factory that returns a channel object for a given contract type, typed only as object.
 */
using System;

namespace GalraNo.PatientPortal.Common.DI
{
   public interface IQueuedServiceClientFactory
   {
      object CreateChannel(Type contractType);
   }
}
