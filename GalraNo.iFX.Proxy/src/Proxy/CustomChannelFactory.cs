/*
 * Builds a WCF channel factory whose binding is rebuilt as a CustomBinding from the given
 * binding's elements, with the transport's MaxReceivedMessageSize set to the requested size and
 * with send and receive timeouts applied. The constructor hands the binding to the base factory,
 * then runs the steps in InitializeCustomChannelFactory in order, all working on Endpoint.Binding.
 * The endpoint address scheme is then checked against the rebuilt binding. The branches gated by
 * IsBindingConfigAvailableForContract are not taken because it returns false, so
 * ApplyConfiguration loads nothing and the binding's own elements are kept.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.ServiceModel.Channels;

namespace GalraNo.iFX.Proxy
{
    public class CustomChannelFactory<T> : ChannelFactory<T>
    {
        /// <summary>
        /// Kept so EnforceRequiredBindingElementsOnCustomBinding can take its transport and
        /// encoding elements from it.
        /// </summary>
        public Binding ApplicationSpecificBinding { get; set; }

        private TimeSpan Timeout { get; set; }

        private long MaxMessageSize { get; set; }

        public CustomChannelFactory(Binding binding, EndpointAddress address, TimeSpan timeout, long maxMessageSize)
            : base(binding, address)
        {
            InitializeCustomChannelFactory(binding, address, timeout, maxMessageSize);
        }

        protected override void ApplyConfiguration(string configurationName)
        {
            if (IsBindingConfigAvailableForContract())
            {
                Endpoint.Binding = null;
                base.ApplyConfiguration("*");
            }
        }

        private void InitializeCustomChannelFactory(Binding binding, EndpointAddress address, TimeSpan timeout, long maxMessageSize)
        {
            if (binding == null)
            {
                throw new ArgumentNullException("binding");
            }
            // These are stored before CreateCustomBinding runs because it reads MaxMessageSize and
            // Timeout.
            Timeout = timeout;
            MaxMessageSize = maxMessageSize;
            ApplicationSpecificBinding = binding;
            // Endpoint.Binding is the binding given to the base constructor. This call replaces it
            // with a new CustomBinding, which the next two checks then see.
            CreateCustomBinding(Endpoint.Binding);
            ValidateConfigEndpointAddressScheme(address);
            EnforceBindingReaderQuota(Endpoint.Binding);
        }

        private void ValidateConfigEndpointAddressScheme(EndpointAddress address)
        {
            if (address != null && address.Uri != null && Endpoint.Binding != null && String.Compare(Endpoint.Binding.Scheme, address.Uri.Scheme, StringComparison.OrdinalIgnoreCase) != 0)
            {
                throw new Exception(String.Format("Application scheme {0} do not match with proxy scheme {1}", address.Uri.Scheme, Endpoint.Binding.Scheme));
            }
        }

        private void CreateCustomBinding(Binding binding)
        {
            if (binding != null)
            {
                var applicationBindingElements = binding.CreateBindingElements();

                // Elements are enforced only for a CustomBinding whose contract name contains
                // neither "Mtom" nor "Streamed".
                if (IsBindingConfigAvailableForContract() && !Endpoint.Contract.Name.Contains("Mtom") && !Endpoint.Contract.Name.Contains("Streamed") && binding is CustomBinding)
                {
                    applicationBindingElements = EnforceRequiredBindingElementsOnCustomBinding(binding as CustomBinding);
                }
                // Find returns null when there is no transport element, so the binding must
                // include one or the next line throws.
                var transportBindingElement = applicationBindingElements.Find<TransportBindingElement>();
                transportBindingElement.MaxReceivedMessageSize = MaxMessageSize;

                Endpoint.Binding = new CustomBinding(applicationBindingElements);
                // Both timeout arguments are the same value here, so an attached debugger does not
                // change the result.
                SetTimeouts(Endpoint.Binding, Timeout, Timeout);
            }
        }

        public static void SetTimeouts(Binding binding, TimeSpan? timeout = null, TimeSpan? debugTimeout = null)
        {
            // Missing values default to one minute normally and ten minutes with a debugger
            // attached. For example, SetTimeouts(b) without a debugger sets both timeouts to 1
            // minute, while SetTimeouts(b, 30 seconds) with a debugger gives 10 minutes.
            if (!timeout.HasValue)
            {
                timeout = new TimeSpan(0, 1, 0);
            }
            if (!debugTimeout.HasValue)
            {
                debugTimeout = new TimeSpan(0, 10, 0);
            }

            if (System.Diagnostics.Debugger.IsAttached)
            {
                binding.ReceiveTimeout = debugTimeout.Value;
                binding.SendTimeout = debugTimeout.Value;
            }
            else
            {
                binding.ReceiveTimeout = timeout.Value;
                binding.SendTimeout = timeout.Value;
            }
        }

        private BindingElementCollection EnforceRequiredBindingElementsOnCustomBinding(CustomBinding customBinding)
        {
            var proxyBindingElements = GetApplicationSpecificStandardBindingElements();
            if (CanProvideMissingBindingElements())
            {
                ProvideMissingBindingElements(customBinding, proxyBindingElements);
            }

            // override default logic, regardless of current 
            // custom binding configuration
            customBinding.Elements.Remove<TransportBindingElement>();
            // The application binding's transport is appended last. Inserting at Count - 1 then
            // puts its encoder just before that transport: [security, encoding, transport] becomes
            // [security, transport'] and then [security, encoding', transport'].
            customBinding.Elements.Add(proxyBindingElements.Find<TransportBindingElement>());

            customBinding.Elements.Remove<MessageEncodingBindingElement>();
            customBinding.Elements.Insert(customBinding.Elements.Count - 1, proxyBindingElements.Find<MessageEncodingBindingElement>());

            return customBinding.Elements;
        }

        private BindingElementCollection GetApplicationSpecificStandardBindingElements()
        {
            var bindingElements = ApplicationSpecificBinding.CreateBindingElements();

            return bindingElements;
        }

        private bool CanProvideMissingBindingElements()
        {
            var canProvideMissingBindingElements = false;

            return canProvideMissingBindingElements;
        }

        private void ProvideMissingBindingElements(CustomBinding customBinding, IEnumerable<BindingElement> proxyBindingElements)
        {
        }


        /// <summary>
        /// Applies only to a buffered BasicHttpBinding. For example, a MaxMessageSize of 3221225472
        /// exceeds Int32.MaxValue (2147483647) and throws.
        /// </summary>
        private void EnforceBindingReaderQuota(Binding binding)
        {
            // BasicHttpBinding does not support MaxReceivedMessageSize > 2GB when not using streaming
            if (binding is BasicHttpBinding && (binding as BasicHttpBinding).TransferMode == TransferMode.Buffered && MaxMessageSize > Int32.MaxValue)
            {
                throw new ArgumentOutOfRangeException("The MaxMessageSize provided is too large. When not using streaming, MaxMessageSize must be less than 2GB.");
            }
        }

        private bool IsBindingConfigAvailableForContract()
        {
            bool isBindingConfigAvailableForContract = false;

            return isBindingConfigAvailableForContract;
        }
    }
}
