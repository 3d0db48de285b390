// Stand-in for Rhino Mocks 3.6: what one mock holds (its expectations, the calls made on it, the
// property values and event handlers of a stub) and how a call on it is answered.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Castle.DynamicProxy;

namespace Rhino.Mocks
{
    public class MockState
    {
        private readonly object sync = new object();
        private readonly List<Expectation> expectations = new List<Expectation>();
        private readonly List<ActualCall> calls = new List<ActualCall>();
        private readonly Dictionary<string, object> propertyValues = new Dictionary<string, object>();
        private readonly Dictionary<string, Delegate> eventHandlers = new Dictionary<string, Delegate>();

        internal MockState(bool isStub)
        {
            IsStub = isStub;
        }

        internal bool IsStub { get; private set; }

        internal bool Recording { get; set; }

        internal CallSpec LastRecorded { get; set; }

        internal void AddExpectation(Expectation expectation)
        {
            lock (sync)
            {
                expectations.Add(expectation);
            }
        }

        internal List<Expectation> Expectations
        {
            get { lock (sync) { return expectations.ToList(); } }
        }

        internal List<ActualCall> Calls
        {
            get { lock (sync) { return calls.ToList(); } }
        }

        internal Delegate GetEventHandler(string eventName)
        {
            lock (sync)
            {
                Delegate handler;
                eventHandlers.TryGetValue(eventName, out handler);
                return handler;
            }
        }

        internal void Record(IInvocation invocation)
        {
            MethodInfo method = invocation.GetConcreteMethod();
            LastRecorded = new CallSpec(method, (object[])invocation.Arguments.Clone(), ArgManager.TakeConstraints());
            invocation.ReturnValue = DefaultValue(method.ReturnType);
        }

        internal void Call(IInvocation invocation)
        {
            MethodInfo method = invocation.GetConcreteMethod();
            object[] args = (object[])invocation.Arguments.Clone();
            Expectation match = null;
            lock (sync)
            {
                calls.Add(new ActualCall(method, args));
                foreach (Expectation expectation in expectations)
                {
                    if (expectation.Spec.Matches(method, args) && expectation.CanAcceptCall)
                    {
                        match = expectation;
                        break;
                    }
                }
                if (match != null)
                {
                    match.ActualCount++;
                }
            }

            if (match != null)
            {
                Answer(invocation, method, match);
                return;
            }

            if (HandleEventOrProperty(invocation, method))
            {
                return;
            }

            if (method.DeclaringType == typeof(object) && !invocation.MethodInvocationTarget.IsAbstract)
            {
                invocation.Proceed();
                return;
            }
            invocation.ReturnValue = DefaultValue(method.ReturnType);
        }

        private void Answer(IInvocation invocation, MethodInfo method, Expectation expectation)
        {
            expectation.Spec.SetOutArguments(invocation);
            object returnValue = expectation.HasReturnValue ? expectation.ReturnValue : DefaultValue(method.ReturnType);
            if (expectation.Action != null)
            {
                returnValue = expectation.Action.DynamicInvoke(invocation.Arguments);
            }
            if (expectation.WhenCalled != null)
            {
                MethodInvocation methodInvocation = new MethodInvocation(invocation, returnValue);
                expectation.WhenCalled(methodInvocation);
                returnValue = methodInvocation.ReturnValue;
            }
            if (expectation.Exception != null)
            {
                throw expectation.Exception;
            }
            invocation.ReturnValue = returnValue ?? DefaultValue(method.ReturnType);
        }

        /// <summary>Event handlers are kept (for Raise); a stub keeps its property values.</summary>
        private bool HandleEventOrProperty(IInvocation invocation, MethodInfo method)
        {
            string name = method.Name;
            if (method.IsSpecialName && (name.StartsWith("add_") || name.StartsWith("remove_")) && invocation.Arguments.Length == 1)
            {
                string eventName = name.Substring(name.IndexOf('_') + 1);
                lock (sync)
                {
                    Delegate current;
                    eventHandlers.TryGetValue(eventName, out current);
                    Delegate handler = invocation.Arguments[0] as Delegate;
                    eventHandlers[eventName] = name.StartsWith("add_") ? Delegate.Combine(current, handler) : Delegate.Remove(current, handler);
                }
                return true;
            }
            if (IsStub && method.IsSpecialName && (name.StartsWith("get_") || name.StartsWith("set_")))
            {
                int indexCount = name.StartsWith("get_") ? invocation.Arguments.Length : invocation.Arguments.Length - 1;
                string key = name.Substring(4) + string.Join("|", invocation.Arguments.Take(indexCount).Select(a => Convert.ToString(a)).ToArray());
                lock (sync)
                {
                    if (name.StartsWith("set_"))
                    {
                        propertyValues[key] = invocation.Arguments[invocation.Arguments.Length - 1];
                        return true;
                    }
                    object value;
                    invocation.ReturnValue = propertyValues.TryGetValue(key, out value) ? value : DefaultValue(method.ReturnType);
                    return true;
                }
            }
            return false;
        }

        internal static object DefaultValue(Type type)
        {
            if (type == typeof(void) || !type.IsValueType)
            {
                return null;
            }
            return Activator.CreateInstance(type);
        }
    }

    internal class ActualCall
    {
        public ActualCall(MethodInfo method, object[] arguments)
        {
            Method = method;
            Arguments = arguments;
        }

        public MethodInfo Method { get; private set; }

        public object[] Arguments { get; private set; }
    }

    internal class MockInterceptor : IInterceptor
    {
        private readonly MockState state;

        public MockInterceptor(MockState state)
        {
            this.state = state;
        }

        public void Intercept(IInvocation invocation)
        {
            if (invocation.Method.DeclaringType == typeof(IMockedObject))
            {
                invocation.ReturnValue = state;
                return;
            }
            if (state.Recording)
            {
                state.Record(invocation);
                return;
            }
            state.Call(invocation);
        }
    }
}
