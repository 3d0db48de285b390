// Stand-in for Rhino Mocks 3.6 (IMethodOptions<T>, IRepeat<T>, MethodInvocation): how a call set up
// with Expect/Stub answers and how often it may come.
using System;
using Castle.DynamicProxy;

namespace Rhino.Mocks.Interfaces
{
    public interface IMethodOptions<T>
    {
        IRepeat<T> Repeat { get; }

        IMethodOptions<T> Return(T objToReturn);

        IMethodOptions<T> Throw(Exception exception);

        IMethodOptions<T> IgnoreArguments();

        IMethodOptions<T> WhenCalled(Action<MethodInvocation> action);

        IMethodOptions<T> Do(Delegate action);
    }

    public interface IRepeat<T>
    {
        IMethodOptions<T> Once();

        IMethodOptions<T> Twice();

        IMethodOptions<T> Times(int count);

        IMethodOptions<T> AtLeastOnce();

        IMethodOptions<T> Any();
    }
}

namespace Rhino.Mocks
{
    using Rhino.Mocks.Interfaces;

    /// <summary>The call a WhenCalled action sees; it may change the return value.</summary>
    public class MethodInvocation
    {
        private readonly IInvocation invocation;

        internal MethodInvocation(IInvocation invocation, object returnValue)
        {
            this.invocation = invocation;
            ReturnValue = returnValue;
        }

        public object[] Arguments
        {
            get { return invocation.Arguments; }
        }

        public System.Reflection.MethodInfo Method
        {
            get { return invocation.Method; }
        }

        public object ReturnValue { get; set; }
    }

    internal class MethodOptions<T> : IMethodOptions<T>, IRepeat<T>
    {
        private readonly Expectation expectation;

        public MethodOptions(Expectation expectation)
        {
            this.expectation = expectation;
        }

        public IRepeat<T> Repeat
        {
            get { return this; }
        }

        public IMethodOptions<T> Return(T objToReturn)
        {
            expectation.HasReturnValue = true;
            expectation.ReturnValue = objToReturn;
            return this;
        }

        public IMethodOptions<T> Throw(Exception exception)
        {
            expectation.Exception = exception;
            return this;
        }

        public IMethodOptions<T> IgnoreArguments()
        {
            expectation.Spec.IgnoreArguments = true;
            return this;
        }

        public IMethodOptions<T> WhenCalled(Action<MethodInvocation> action)
        {
            expectation.WhenCalled = action;
            return this;
        }

        public IMethodOptions<T> Do(Delegate action)
        {
            expectation.Action = action;
            return this;
        }

        public IMethodOptions<T> Once()
        {
            return Times(1, 1);
        }

        public IMethodOptions<T> Twice()
        {
            return Times(2, 2);
        }

        public IMethodOptions<T> Times(int count)
        {
            return Times(count, count);
        }

        private IMethodOptions<T> Times(int min, int max)
        {
            expectation.MinCount = min;
            expectation.MaxCount = max;
            return this;
        }

        public IMethodOptions<T> AtLeastOnce()
        {
            return Times(1, int.MaxValue);
        }

        public IMethodOptions<T> Any()
        {
            return Times(0, int.MaxValue);
        }
    }
}
