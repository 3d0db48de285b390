/*
 * Runs one-shot delayed callbacks on System.Threading timers. Each callback gets a fresh token
 * that keys its timer in a concurrent dictionary. Firing and cancelling both try to remove that
 * entry, and whichever removes it first wins, so a callback runs at most once and never after a
 * cancel that succeeded.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.Threading;

namespace GalraNo.PatientPortal.Common
{
   public sealed class Scheduler : IScheduler
   {
      public Scheduler()
      {
         m_Timers = new ConcurrentDictionary<SchedulerToken,Timer>();
      }
      void IScheduler.CancelCallback(object token)
      {
         if (token == null)
            throw new ArgumentNullException("token");

         // A token from another Scheduler instance passes this check but matches no entry here, so
         // it is ignored.
         if (!(token is SchedulerToken))
            throw new ArgumentException("The token does not refer to a callback previously scheduled by means of the ScheduleCallback method");

         SchedulerToken LocalToken = token as SchedulerToken;
         Timer CurrentTimer = null;

         // A failed removal means the callback has already fired or been cancelled, so a repeated
         // cancel does nothing.
         if (m_Timers.TryRemove(LocalToken,out CurrentTimer))
         {
            CurrentTimer.Dispose();
         }
      }

      object IScheduler.ScheduleCallback(Action callback,TimeSpan runIn)
      {
         if (callback == null)
            throw new ArgumentNullException("callback");
         // The delay must be non-zero and at most 30 days: exactly 30 days passes, while 30 days
         // plus one second throws.
         if (runIn == TimeSpan.Zero)
            throw new ArgumentOutOfRangeException("The TimeSpan identified by runIn must be non-zero");
         if (runIn > TimeSpan.FromDays(30))
            throw new ArgumentOutOfRangeException("The TimeSpan identified by runIn must be less than 30 days");

         TimerInstance Inst = new TimerInstance(callback);
         
         // The timer is created disarmed, with infinite due time and period, and is armed only
         // after its entry has been added. Otherwise a short delay could fire before the entry
         // exists, and the callback would be skipped.
         Timer CurrentTimer = new Timer(TimerCallback,Inst,TimeSpan.FromMilliseconds(-1),TimeSpan.FromMilliseconds(-1));
         m_Timers.TryAdd(Inst.Token,CurrentTimer);
         CurrentTimer.Change(runIn,TimeSpan.FromMilliseconds(-1));

         return (Inst.Token);
      }

      void IScheduler.Sleep(TimeSpan howLong)
      {
         Thread.Sleep(howLong);
      }

      private void TimerCallback(object state)
      {
         TimerInstance Inst = state as TimerInstance;

         if (Inst == null)
         {
            throw new InvalidOperationException("The state parameter must be a TimerInstance instance");
         }
         
         Timer CurrentTimer = null;

         // Removing the entry first keeps firing and cancelling exclusive of each other.
         if (m_Timers.TryRemove(Inst.Token,out CurrentTimer))
         {
            CurrentTimer.Dispose();

            // Exceptions from the callback are swallowed, so none escapes onto the timer's
            // thread-pool thread.
            try
            {
               Inst.Callback.Invoke();
            }
            catch
            {}
         }
      }

      [ImmutableObject(true)]
      private class TimerInstance
      {
         public TimerInstance(Action callback)
         {
            m_Callback = callback;
            m_Token = new SchedulerToken();
         }

         public Action Callback
         {
            get
            {
               return (m_Callback);
            }
         }

         public SchedulerToken Token
         {
            get
            {
               return (m_Token);
            }
         }
         private readonly Action m_Callback;
         private readonly SchedulerToken m_Token;
      }
      /// <summary>
      /// An empty class compared by reference, so every new instance is a distinct dictionary key.
      /// </summary>
      private class SchedulerToken
      {}
      private ConcurrentDictionary<SchedulerToken,Timer> m_Timers;
   }
}
