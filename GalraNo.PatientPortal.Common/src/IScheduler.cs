/*
 * Schedules one delayed callback, returns a token that cancels it, and can also sleep.
 */
using System;

namespace GalraNo.PatientPortal.Common
{
   public interface IScheduler
   {
      void CancelCallback(object token);
      object ScheduleCallback(Action callback,TimeSpan runIn);
      void Sleep(TimeSpan howLong);
   }
}
