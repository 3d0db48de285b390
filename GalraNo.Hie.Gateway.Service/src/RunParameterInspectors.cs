using System;
using System.Linq;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;

namespace GalraNo.Hie.Gateway.Service
{
    /// <summary>
    /// Runs the parameter inspectors that the gateway's operation behaviors (HieGatewayRequestValidation) install,
    /// before and after each operation, as WCF's dispatcher does: Mono's dispatcher runs none, and the gateway finds
    /// the settings of a call through them. Each endpoint of the service's hosts carries it.
    /// </summary>
    internal class RunParameterInspectors : IEndpointBehavior
    {
        public void AddBindingParameters(ServiceEndpoint endpoint, BindingParameterCollection bindingParameters)
        {
        }

        public void ApplyClientBehavior(ServiceEndpoint endpoint, ClientRuntime clientRuntime)
        {
        }

        public void ApplyDispatchBehavior(ServiceEndpoint endpoint, EndpointDispatcher endpointDispatcher)
        {
            foreach (DispatchOperation operation in endpointDispatcher.DispatchRuntime.Operations)
            {
                operation.Invoker = new Invoker(operation, operation.Invoker);
            }
        }

        public void Validate(ServiceEndpoint endpoint)
        {
        }

        private class Invoker : IOperationInvoker
        {
            private readonly DispatchOperation operation;
            private readonly IOperationInvoker inner;

            public Invoker(DispatchOperation operation, IOperationInvoker inner)
            {
                this.operation = operation;
                this.inner = inner;
            }

            public bool IsSynchronous { get { return inner.IsSynchronous; } }

            public object[] AllocateInputs() { return inner.AllocateInputs(); }

            public object Invoke(object instance, object[] inputs, out object[] outputs)
            {
                var states = operation.ParameterInspectors.Select(i => i.BeforeCall(operation.Name, inputs)).ToList();
                object result = inner.Invoke(instance, inputs, out outputs);
                for (int i = 0; i < states.Count; i++)
                {
                    operation.ParameterInspectors[i].AfterCall(operation.Name, outputs, result, states[i]);
                }
                return result;
            }

            public IAsyncResult InvokeBegin(object instance, object[] inputs, AsyncCallback callback, object state)
            {
                return inner.InvokeBegin(instance, inputs, callback, state);
            }

            public object InvokeEnd(object instance, out object[] outputs, IAsyncResult result)
            {
                return inner.InvokeEnd(instance, out outputs, result);
            }
        }
    }
}
