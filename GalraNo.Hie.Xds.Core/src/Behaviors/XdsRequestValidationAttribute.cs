/*
 * Marks a WCF service operation so that, when its dispatcher is built, an XdsParameterInspector is
 * added with this attribute's logger and the service type's name. The parameterless constructor
 * logs nothing; the named one wraps a log4net logger directly or, for any other framework, a log
 * writer found by name, falling back to a null logger. Only ApplyDispatchBehavior acts; the
 * validation, client and binding hooks return at once.
 */
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using System.ServiceModel.Channels;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.Logging;

namespace GalraNo.Hie.Xds.Core.Behaviors
{
    [System.AttributeUsage(System.AttributeTargets.Method,
                            AllowMultiple = false)]
    public class XdsRequestValidationAttribute : System.Attribute, IOperationBehavior
    {
        /// <summary>
        /// Set once in a constructor and shared by every inspector this attribute adds.
        /// </summary>
        private readonly ICoreLogger logger;

        public XdsRequestValidationAttribute()
        {
            this.logger = new NullLogWriterWrapper();
        }

        public XdsRequestValidationAttribute(string loggerName, LogFramework logFramework = LogFramework.Log4Net)
        {
            // The log4net branch wraps the name without checking the configuration first.
            if (logFramework == LogFramework.Log4Net)
            {
                this.logger = new Log4NetWrapper(loggerName);
                return;
            }

            //The default behavior of the system is to let the happy path go through
            //so if the logwriter doesn't exist in the config file, then don't blow up
            var logWriter = LogProvider.Instance.FindLogWriter(loggerName);

            this.logger = (logWriter != null)
                ? new LogWriterWrapper(loggerName)
                : (ICoreLogger)new NullLogWriterWrapper();
        }

        public void Validate(OperationDescription operationDescription)
        {
            return;
        }

        public void ApplyDispatchBehavior(OperationDescription operationDescription, DispatchOperation dispatchOperation)
        {
            dispatchOperation.ParameterInspectors.Add(new XdsParameterInspector(logger, dispatchOperation.Parent.Type.Name));
        }

        public void ApplyClientBehavior(OperationDescription operationDescription, ClientOperation clientOperation)
        {
            return;
        }

        public void AddBindingParameters(OperationDescription operationDescription, BindingParameterCollection bindingParameters)
        {
            return;
        }
    }
}
