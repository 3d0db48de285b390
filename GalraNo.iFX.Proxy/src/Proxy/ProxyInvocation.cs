using System;
using System.Linq;
using System.Reflection;
using System.ServiceModel;

namespace GalraNo.iFX.Proxy
{
    public abstract partial class ProxyBase<I>
    {
        /// <summary>
        /// Closes the cached channel and forgets it, so the Channel getter creates a new one on the
        /// next call. A channel that is not open, or whose close fails, is aborted.
        /// </summary>
        protected void CloseChannel()
        {
            lock (channelLock)
            {
                var channel = innerChannel as ICommunicationObject;
                innerChannel = default(I);
                if (channel == null)
                {
                    return;
                }
                if (channel.State == CommunicationState.Opened)
                {
                    try
                    {
                        channel.Close();
                    }
                    catch (TimeoutException)
                    {
                        channel.Abort();
                    }
                    catch (CommunicationException)
                    {
                        channel.Abort();
                    }
                }
                else
                {
                    channel.Abort();
                }
            }
        }
    }

    public abstract partial class InvocationProxyBase<I>
    {
        /// <summary>
        /// Calls the contract operation of that name whose parameters fit the arguments. An
        /// operation that I inherits from another contract is found through InterfaceFilter.
        /// </summary>
        protected virtual T Invoke<T>(string operation, params object[] args)
        {
            MethodInfo methodInfo = FindContractMethod(operation, args);
            return InvokeChannel<T>(channel => (T)methodInfo.Invoke(channel, args), methodInfo, args);
        }

        /// <summary>
        /// Calls the channel through the given delegate, e.g. Invoke(m => m.GetDetails(id)); the
        /// hooks get the delegate's method and no arguments.
        /// </summary>
        protected T Invoke<T>(Func<I, T> operation)
        {
            return InvokeChannel<T>(operation, operation.Method, new object[0]);
        }

        /// <summary>
        /// Runs one call on the channel inside an operation scope, so that PreInvoke can add
        /// message headers. A failure of the call goes to FailedInvoke, which decides the result.
        /// </summary>
        private T InvokeChannel<T>(Func<I, T> call, MethodInfo methodInfo, object[] args)
        {
            I channel = Channel;
            CommunicationState previousState = ((ICommunicationObject)channel).State;
            T result;
            using (new OperationContextScope((IContextChannel)channel))
            {
                PreInvoke(methodInfo, args);
                try
                {
                    result = call(channel);
                }
                catch (Exception ex)
                {
                    return FailedInvoke<T>(ex is TargetInvocationException && ex.InnerException != null ? ex.InnerException : ex, previousState, methodInfo, args);
                }
            }
            PostInvoke(previousState, methodInfo, args);
            return result;
        }

        private MethodInfo FindContractMethod(string operation, object[] args)
        {
            var criteria = new MethodFilterCriteria { Operation = operation, Args = args };
            if (!InterfaceFilter(typeof(I), criteria))
            {
                foreach (Type inherited in typeof(I).FindInterfaces(InterfaceFilter, criteria))
                {
                    return MatchMethod(inherited, operation, args);
                }
            }
            return FindMethod(operation, args);
        }
    }
}
