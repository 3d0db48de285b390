/*
 * Attached to a service operation so that its dispatcher runs HieGatewayParameterInspector on the
 * arguments before the operation executes; only the dispatch side is wired, and the other
 * IOperationBehavior members do nothing.
 */
using System;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;

namespace GalraNo.Hie.Gateway.Behaviors
{
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = false)]
    public sealed class HieGatewayRequestValidationAttribute : Attribute, IOperationBehavior
    {
        public void AddBindingParameters(OperationDescription operationDescription, System.ServiceModel.Channels.BindingParameterCollection bindingParameters)
        {

        }

        public void ApplyClientBehavior(OperationDescription operationDescription, ClientOperation clientOperation)
        {
 
        }

        public void ApplyDispatchBehavior(OperationDescription operationDescription, DispatchOperation dispatchOperation)
        {
            // The owning service type's name is passed so the inspector's faults identify the
            // service.
            dispatchOperation.ParameterInspectors.Add(new HieGatewayParameterInspector(dispatchOperation.Parent.Type.Name));
            
        }

        public void Validate(OperationDescription operationDescription)
        {

        }
    }
}
