using System;
using System.Collections.ObjectModel;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.Logging;

namespace GalraNo.Hie.Core.Wcf
{
    /// <summary>
    /// Put on a service class: every exception that one of its operations lets out is written to the logger of
    /// that name (log4net or a log writer) before the fault goes back to the caller.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public class LoggableBehaviorAttribute : Attribute, IServiceBehavior
    {
        private readonly string loggerName;
        private readonly LogFramework logFramework;

        public LoggableBehaviorAttribute(string loggerName, LogFramework logFramework = LogFramework.Log4Net)
        {
            this.loggerName = loggerName;
            this.logFramework = logFramework;
        }

        public void Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
        }

        public void AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase, Collection<ServiceEndpoint> endpoints, BindingParameterCollection bindingParameters)
        {
        }

        public void ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
            var errorHandler = new LoggingErrorHandler(CreateLogger());
            foreach (ChannelDispatcherBase channelDispatcherBase in serviceHostBase.ChannelDispatchers)
            {
                var channelDispatcher = channelDispatcherBase as ChannelDispatcher;
                if (channelDispatcher != null)
                {
                    channelDispatcher.ErrorHandlers.Add(errorHandler);
                }
            }
        }

        private ICoreLogger CreateLogger()
        {
            if (logFramework == LogFramework.Log4Net)
            {
                return new Log4NetWrapper(loggerName);
            }
            return LogProvider.Instance.FindLogWriter(loggerName) != null
                ? new LogWriterWrapper(loggerName)
                : (ICoreLogger)new NullLogWriterWrapper();
        }

        private class LoggingErrorHandler : IErrorHandler
        {
            private readonly ICoreLogger logger;

            public LoggingErrorHandler(ICoreLogger logger)
            {
                this.logger = logger;
            }

            public bool HandleError(Exception error)
            {
                logger.Error(error.ToString());
                return false;
            }

            public void ProvideFault(Exception error, MessageVersion version, ref Message fault)
            {
            }
        }
    }
}
