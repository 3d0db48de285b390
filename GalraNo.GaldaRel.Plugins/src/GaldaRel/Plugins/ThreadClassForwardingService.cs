/*
 * Runs a ForwardingService on a WCF worker thread, built from the forwarder config's app-tier and
 * router addresses, polling frequency and retry count. ThreadMethod creates and starts the service
 * only when none exists. Stop disposes it and clears the field before stopping the base thread, so
 * a later ThreadMethod call starts a fresh service.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.Research.Foothold.Initiator;

namespace GalraNo.GaldaRel.Plugins
{
    internal class ThreadClassForwardingService : WCFThreadBase
    {
        private ForwardingService _ForwardingService;
        private string m_LogTargetName;
        private string m_SystemId = null;

        GaldaRelServerAppointmentForwarderConfig m_Config;
        public ThreadClassForwardingService(string logTargetName, GaldaRelServerAppointmentForwarderConfig config, string systemId)
        {
            m_LogTargetName = logTargetName;
            m_Config = config;
            // The system id is stored upper-cased; a null systemId throws here.
            m_SystemId = systemId.ToUpper();
        }

        public override void Stop()
        {
            if (_ForwardingService != null)
            {
                _ForwardingService.Dispose();
                _ForwardingService = null;
            }
            base.Stop();
        }
        public override void ThreadMethod()
        {
            // The null check keeps repeated ThreadMethod calls from starting a second service
            // alongside a running one.
            if (_ForwardingService == null)
            {
                Logger.Info(m_LogTargetName, "Starting Forwarding Channel ");
                Logger.Info(m_LogTargetName, " App Tier Channel : " + m_Config.AppTierAddress);
                Logger.Info(m_LogTargetName, " Router  Channel : " + m_Config.RouterAddress);

                _ForwardingService = new ForwardingService(m_SystemId,
                                                m_Config.AppTierAddress,
                                                m_Config.RouterAddress,
                                                m_Config.PollingFrequency,
                                                m_Config.RetryAttempts,
                                                m_LogTargetName);
                _ForwardingService.Start();
            }
        }
    }
}
