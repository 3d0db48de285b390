/*
 * Hosts the appointment manager WCF service on a net.tcp endpoint at the address in the forwarder
 * config. ThreadMethod first shuts down any host it created earlier, then builds a new ServiceHost
 * for AppointmentManagerService and adds its endpoint, logging handlers and behaviour before
 * opening it. Stop closes the host and then hands over to the base class. A fault on the host is
 * logged and leads to a call to the inherited Start.
 */
using System;
using System.ServiceModel;
using GalraNo.Core.Logging;
using GalraNo.Research.Foothold.Contracts;
using GalraNo.Research.Foothold.Managers;
using GalraNo.Research.Foothold.Initiator;

namespace GalraNo.GaldaRel.Plugins
{
    internal class ThreadAppointmentManager:WCFThreadBase
    {
        /// <summary>
        /// Holds the live host, or null when none is running. ThreadMethod replaces it on each
        /// call, and Stop clears it.
        /// </summary>
        private ServiceHost _AppointmentManagerService;
        private string m_LogTargetName;

        /// <summary>
        /// Supplies the listening address and is passed three times to the service behaviour.
        /// </summary>
        GaldaRelServerAppointmentForwarderConfig m_Config;

        public ThreadAppointmentManager(string logTargetName, GaldaRelServerAppointmentForwarderConfig config)
        {
            m_LogTargetName = logTargetName;
            m_Config = config;
        }

        public override void ThreadMethod()
        {
            // Shuts down a host left from a previous run so that it does not keep the address
            // bound while a new host opens on it.
            if (_AppointmentManagerService != null)
            {
                // A faulted communication object throws on Close, so it is aborted instead.
                if (_AppointmentManagerService.State == CommunicationState.Faulted)
                    _AppointmentManagerService.Abort();
                else
                    _AppointmentManagerService.Close();
                _AppointmentManagerService = null;
            }
            if (_AppointmentManagerService == null)
            {
                Logger.Info(m_LogTargetName, "Starting Appointment Manager Service : " + m_Config.AppTierAddress);

                // The same string serves as the base address and the endpoint address, so the
                // service listens exactly at AppTierAddress. A malformed address makes this
                // constructor throw.
                Uri baseUri = new Uri(m_Config.AppTierAddress);


                _AppointmentManagerService = new ServiceHost(typeof(AppointmentManagerService), baseUri);

                NetTcpBinding netTcpBinding = new NetTcpBinding(SecurityMode.None);

                EndpointAddress endpointAddress = new EndpointAddress(m_Config.AppTierAddress);
                _AppointmentManagerService.AddServiceEndpoint(typeof (IAppointmentManager), netTcpBinding, baseUri);


                // The handlers are attached before Open so that the Opening and Opened events of
                // this open are logged.
                _AppointmentManagerService.Opening += _Service_Opening;
                _AppointmentManagerService.Opened += _Service_Opened;
                _AppointmentManagerService.Closed += _Service_Closed;
                _AppointmentManagerService.Closing += _Service_Closing;
                _AppointmentManagerService.UnknownMessageReceived += _Service_UnknownMessageReceived;
                _AppointmentManagerService.Faulted += _AppointmentManagerService_Faulted;


                // The behaviour must be in the description before Open, because behaviours are
                // applied when the host opens.
                _AppointmentManagerService.Description.Behaviors.Add(new MyServiceBehavior(m_Config, m_Config, m_Config));

                _AppointmentManagerService.Open();

            }

        }


        public override void Stop()
        {
            if (_AppointmentManagerService != null)
            {
                // Unlike ThreadMethod, this calls Close regardless of the host's state.
                _AppointmentManagerService.Close();
                _AppointmentManagerService = null;
            }

            base.Stop();
        }

        private void GaldaRelServerAppointmentRouter_StatusMessage(string msg)
        {
            Logger.Info(m_LogTargetName, msg);
        }

        private void _Service_Closing(object sender, EventArgs e)
        {
            Logger.Info(m_LogTargetName, "Closing Channel");
        }

        private void _Service_Closed(object sender, EventArgs e)
        {
            Logger.Info(m_LogTargetName, "Channel Closed");
        }

        private void _Service_Opening(object sender, EventArgs e)
        {
            Logger.Info(m_LogTargetName, "Openning Channel");
        }

        private void _Service_Opened(object sender, EventArgs e)
        {
            Logger.Info(m_LogTargetName, "Channel Openned");
        }

        private void _Service_UnknownMessageReceived(object sender, UnknownMessageReceivedEventArgs e)
        {
            // Logs the full text of the message that matched no operation.
            Logger.Info(m_LogTargetName, e.Message.ToString());
        }

        void _AppointmentManagerService_Faulted(object sender, EventArgs e)
        {

            Logger.Error(m_LogTargetName, "Faulted");
            // ThreadMethod aborts a host in the faulted state rather than closing it.
            Start();
        }

    }
}
