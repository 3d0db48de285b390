using System;
using System.ServiceModel;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Core.Wcf
{
    /// <summary>The fault that a service operation throws in place of an exception it caught.</summary>
    public static class HandleFaultException
    {
        /// <summary>A fault carrying the messages of the exception (a fault is passed on as it is).</summary>
        public static FaultException ThrowFaultException(Exception exception)
        {
            var fault = exception as FaultException;
            return fault ?? new FaultException(exception.ExtractMessages());
        }
    }
}
