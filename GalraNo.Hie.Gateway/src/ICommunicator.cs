/*
 * Declares one call that passes a dynamic request through an execute delegate, given security
 * settings and a logger.
 */
using System;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Core.Logging;

namespace GalraNo.Hie.Gateway
{
    public interface ICommunicator
    {
        dynamic Communicate(SecurityElement security, Func<dynamic, dynamic> execute, ICoreLogger logger, dynamic request);
    }
}
