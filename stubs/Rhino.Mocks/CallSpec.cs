// Stand-in for Rhino Mocks 3.6: one recorded call (method and argument constraints) and the
// expectation set up on it (answer, repeat range, count of the calls it took).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Castle.DynamicProxy;
using Rhino.Mocks.Constraints;

namespace Rhino.Mocks
{
    internal class CallSpec
    {
        private readonly List<ArgConstraint> argConstraints;

        public CallSpec(MethodInfo method, object[] arguments, List<ArgConstraint> argConstraints)
        {
            Method = method;
            Arguments = arguments;
            if (argConstraints.Count > 0 && argConstraints.Count != arguments.Length)
            {
                throw new InvalidOperationException("When using Arg<T>, all arguments must be defined using Arg<T>.Is, Arg<T>.Text, Arg<T>.List, etc.");
            }
            this.argConstraints = argConstraints;
            if (argConstraints.Count > 0)
            {
                Constraints = argConstraints.Select(c => c.Constraint).ToArray();
            }
        }

        public MethodInfo Method { get; private set; }

        public object[] Arguments { get; private set; }

        public AbstractConstraint[] Constraints { get; private set; }

        public bool IgnoreArguments { get; set; }

        public bool Matches(MethodInfo method, object[] arguments)
        {
            if (!SameMethod(Method, method))
            {
                return false;
            }
            if (IgnoreArguments)
            {
                return true;
            }
            if (Constraints != null)
            {
                if (Constraints.Length != arguments.Length)
                {
                    return false;
                }
                for (int i = 0; i < arguments.Length; i++)
                {
                    if (!Constraints[i].Eval(arguments[i]))
                    {
                        return false;
                    }
                }
                return true;
            }
            for (int i = 0; i < arguments.Length; i++)
            {
                if (!Equal.AreEqual(Arguments[i], arguments[i]))
                {
                    return false;
                }
            }
            return true;
        }

        public void SetOutArguments(IInvocation invocation)
        {
            for (int i = 0; i < argConstraints.Count; i++)
            {
                if (argConstraints[i].IsOutRef)
                {
                    invocation.SetArgumentValue(i, argConstraints[i].OutRefValue);
                }
            }
        }

        public string Describe()
        {
            string args;
            if (Constraints != null)
            {
                args = string.Join(", ", Constraints.Select(c => c.Message).ToArray());
            }
            else
            {
                args = string.Join(", ", Arguments.Select(a => a == null ? "null" : a.ToString()).ToArray());
            }
            return Method.DeclaringType.Name + "." + Method.Name + "(" + args + ");";
        }

        private static bool SameMethod(MethodInfo a, MethodInfo b)
        {
            if (a == b)
            {
                return true;
            }
            if (a.MetadataToken != b.MetadataToken || a.Module != b.Module || a.DeclaringType != b.DeclaringType)
            {
                return false;
            }
            return a.GetGenericArguments().SequenceEqual(b.GetGenericArguments());
        }
    }

    internal class ArgConstraint
    {
        public AbstractConstraint Constraint;
        public bool IsOutRef;
        public object OutRefValue;
    }

    /// <summary>Arg&lt;T&gt; constraints named while a call is recorded, in argument order.</summary>
    internal static class ArgManager
    {
        [ThreadStatic]
        private static List<ArgConstraint> pending;

        public static void Add(ArgConstraint constraint)
        {
            if (pending == null)
            {
                pending = new List<ArgConstraint>();
            }
            pending.Add(constraint);
        }

        public static void Clear()
        {
            pending = null;
        }

        public static List<ArgConstraint> TakeConstraints()
        {
            List<ArgConstraint> taken = pending ?? new List<ArgConstraint>();
            pending = null;
            return taken;
        }
    }

    internal class Expectation
    {
        public Expectation(CallSpec spec, int minCount, int maxCount)
        {
            Spec = spec;
            MinCount = minCount;
            MaxCount = maxCount;
        }

        public CallSpec Spec { get; private set; }

        public int MinCount { get; set; }

        public int MaxCount { get; set; }

        public int ActualCount { get; set; }

        public bool CanAcceptCall
        {
            get { return ActualCount < MaxCount; }
        }

        public bool HasReturnValue { get; set; }

        public object ReturnValue { get; set; }

        public Exception Exception { get; set; }

        public Action<MethodInvocation> WhenCalled { get; set; }

        public Delegate Action { get; set; }

        /// <summary>Set by Stub: never verified.</summary>
        public bool IsStub { get; set; }

        public string Describe()
        {
            return Spec.Describe();
        }
    }
}
