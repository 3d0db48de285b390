// Stand-in for Rhino Mocks 3.6 (RhinoMocksExtensions): the arrange-act-assert calls on a mock:
// Expect, Stub, AssertWasCalled, AssertWasNotCalled, GetArgumentsForCallsMadeOn,
// VerifyAllExpectations and Raise.
using System;
using System.Collections.Generic;
using System.Linq;
using Rhino.Mocks.Exceptions;
using Rhino.Mocks.Interfaces;

namespace Rhino.Mocks
{
    public delegate R Function<T, R>(T t);

    public static class RhinoMocksExtensions
    {
        public static IMethodOptions<object> Expect<T>(this T mock, Action<T> action) where T : class
        {
            return new MethodOptions<object>(AddExpectation(mock, action, false));
        }

        public static IMethodOptions<R> Expect<T, R>(this T mock, Function<T, R> action) where T : class
        {
            return new MethodOptions<R>(AddExpectation(mock, m => action(m), false));
        }

        public static IMethodOptions<object> Stub<T>(this T mock, Action<T> action) where T : class
        {
            return new MethodOptions<object>(AddExpectation(mock, action, true));
        }

        public static IMethodOptions<R> Stub<T, R>(this T mock, Function<T, R> action) where T : class
        {
            return new MethodOptions<R>(AddExpectation(mock, m => action(m), true));
        }

        public static void AssertWasCalled<T>(this T mock, Action<T> action)
        {
            AssertWasCalled(mock, action, o => { });
        }

        public static void AssertWasCalled<T>(this T mock, Func<T, object> action)
        {
            AssertWasCalled(mock, m => action(m), o => { });
        }

        public static void AssertWasCalled<T>(this T mock, Func<T, object> action, Action<IMethodOptions<object>> setupConstraints)
        {
            AssertWasCalled(mock, m => action(m), setupConstraints);
        }

        public static void AssertWasCalled<T>(this T mock, Action<T> action, Action<IMethodOptions<object>> setupConstraints)
        {
            Expectation expected = Describe(mock, action, setupConstraints, 1, int.MaxValue);
            int count = CountCalls(mock, expected);
            if (count < expected.MinCount || count > expected.MaxCount)
            {
                if (expected.MinCount == 1 && expected.MaxCount == int.MaxValue)
                {
                    throw new ExpectationViolationException("Expected that " + expected.Describe() +
                        " would be called but it was not found on the actual calls made on the mocked object.");
                }
                throw new ExpectationViolationException("Expected that " + expected.Describe() + " would be called " +
                    RangeText(expected) + " times, but it was called " + count + " times.");
            }
        }

        public static void AssertWasNotCalled<T>(this T mock, Func<T, object> action)
        {
            AssertWasNotCalled(mock, m => action(m));
        }

        public static void AssertWasNotCalled<T>(this T mock, Action<T> action)
        {
            Expectation expected = Describe(mock, action, o => { }, 1, int.MaxValue);
            if (CountCalls(mock, expected) > 0)
            {
                throw new ExpectationViolationException("Expected that " + expected.Describe() +
                    " would not be called, but it was found on the actual calls made on the mocked object.");
            }
        }

        /// <summary>The arguments of each call made to the method that the action names, whatever they were.</summary>
        public static IList<object[]> GetArgumentsForCallsMadeOn<T>(this T mock, Action<T> action)
        {
            Expectation expected = Describe(mock, action, o => o.IgnoreArguments(), 1, int.MaxValue);
            return MockRepository.GetState(mock).Calls
                .Where(c => expected.Spec.Matches(c.Method, c.Arguments))
                .Select(c => c.Arguments)
                .ToList();
        }

        /// <summary>Every expectation (not stub) must have had the calls it was set up for.</summary>
        public static void VerifyAllExpectations(this object mockObject)
        {
            List<string> failures = new List<string>();
            foreach (Expectation expectation in MockRepository.GetState(mockObject).Expectations)
            {
                if (!expectation.IsStub && expectation.ActualCount < expectation.MinCount)
                {
                    failures.Add(expectation.Describe() + " Expected #" + RangeText(expectation) + ", Actual #" + expectation.ActualCount + ".");
                }
            }
            if (failures.Count > 0)
            {
                throw new ExpectationViolationException(string.Join("\n", failures.ToArray()));
            }
        }

        /// <summary>Calls the handlers subscribed to the event that the action subscribes to.</summary>
        public static void Raise<TEventSource>(this TEventSource mockObject, Action<TEventSource> eventSubscription, object sender, EventArgs args)
        {
            MockState state = MockRepository.GetState(mockObject);
            CallSpec spec = Record(mockObject, eventSubscription);
            string name = spec.Method.Name;
            if (!name.StartsWith("add_"))
            {
                throw new InvalidOperationException("The action passed to Raise must subscribe to an event.");
            }
            Delegate handler = state.GetEventHandler(name.Substring(4));
            if (handler != null)
            {
                try
                {
                    handler.DynamicInvoke(sender, args);
                }
                catch (System.Reflection.TargetInvocationException ex)
                {
                    throw ex.InnerException;
                }
            }
        }

        private static Expectation AddExpectation<T>(T mock, Action<T> action, bool isStub)
        {
            CallSpec spec = Record(mock, action);
            Expectation expectation = isStub ? new Expectation(spec, 0, int.MaxValue) : new Expectation(spec, 1, 1);
            expectation.IsStub = isStub;
            MockRepository.GetState(mock).AddExpectation(expectation);
            return expectation;
        }

        private static Expectation Describe<T>(T mock, Action<T> action, Action<IMethodOptions<object>> setupConstraints, int min, int max)
        {
            Expectation expected = new Expectation(Record(mock, action), min, max);
            setupConstraints(new MethodOptions<object>(expected));
            return expected;
        }

        private static int CountCalls<T>(T mock, Expectation expected)
        {
            return MockRepository.GetState(mock).Calls.Count(c => expected.Spec.Matches(c.Method, c.Arguments));
        }

        private static CallSpec Record<T>(T mock, Action<T> action)
        {
            MockState state = MockRepository.GetState(mock);
            ArgManager.Clear();
            state.LastRecorded = null;
            state.Recording = true;
            try
            {
                action(mock);
            }
            finally
            {
                state.Recording = false;
            }
            CallSpec spec = state.LastRecorded;
            state.LastRecorded = null;
            if (spec == null)
            {
                ArgManager.Clear();
                throw new InvalidOperationException("The action is invalid: it made no call on the mock (a method that is not virtual cannot be mocked).");
            }
            return spec;
        }

        private static string RangeText(Expectation expectation)
        {
            if (expectation.MinCount == expectation.MaxCount)
            {
                return expectation.MinCount.ToString();
            }
            if (expectation.MaxCount == int.MaxValue)
            {
                return "at least " + expectation.MinCount;
            }
            return expectation.MinCount + ".." + expectation.MaxCount;
        }
    }
}

namespace Rhino.Mocks.Exceptions
{
    /// <summary>A call did not go as a mock's expectations said.</summary>
    [Serializable]
    public class ExpectationViolationException : Exception
    {
        public ExpectationViolationException(string message)
            : base(message)
        {
        }
    }
}
