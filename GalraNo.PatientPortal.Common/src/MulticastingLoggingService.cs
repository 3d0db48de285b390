/*
 * Fans out every logging call to a set of inner loggers, calling each one in turn in enumeration
 * order. The sequence is stored as given and enumerated again on every call. As a result, a lazy
 * sequence is re-evaluated each time, and an empty one turns every call into a no-op. No call
 * catches exceptions, so if one inner logger throws, the loggers after it are not reached for that
 * call.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.PatientPortal.Common
{
    public sealed class MulticastingLoggingService : ILoggingService
    {
        private readonly IEnumerable<ILoggingService> m_InnerInstances;
        /// <summary>
        /// Only null is rejected; null elements in the sequence surface later, as a
        /// NullReferenceException on the first call.
        /// </summary>
        public MulticastingLoggingService(IEnumerable<ILoggingService> innerInstances)
        {
            if (innerInstances == null)
                throw new ArgumentNullException("innerInstances");

            m_InnerInstances = innerInstances;
        }

        void ILoggingService.Close()
        {
            foreach( var i in m_InnerInstances )
                i.Close();
        }


        void ILoggingService.Error(string msg)
        {
            foreach( var i in m_InnerInstances )
                i.Error(msg);
        }

        /// <summary>
        /// The format string and arguments are passed through unformatted, so each inner logger
        /// does its own formatting.
        /// </summary>
        void ILoggingService.Error(string msg, params object[] args)
        {
            foreach( var i in m_InnerInstances )
                i.Error(msg,args);
        }

        void ILoggingService.Info(string msg)
        {
            foreach( var i in m_InnerInstances )
                i.Info(msg);
        }

        void ILoggingService.Info(string msg, params object[] args)
        {
            foreach( var i in m_InnerInstances )
                i.Info(msg,args);
        }

        void ILoggingService.Trace(string msg)
        {
            foreach( var i in m_InnerInstances )
                i.Trace(msg);
        }

        void ILoggingService.Trace(string msg, params object[] args)
        {
            foreach( var i in m_InnerInstances )
                i.Trace(msg,args);
        }

        void ILoggingService.Warning(string msg)
        {
            foreach( var i in m_InnerInstances )
                i.Warning(msg);
        }

        void ILoggingService.Warning(string msg, params object[] args)
        {
            foreach( var i in m_InnerInstances )
                i.Warning(msg,args);
        }

    }
}
