// Stand-in for Rhino Mocks 3.6 (Rhino.Mocks.Constraints): the argument constraints (Is.Anything,
// Is.Equal, Is.NotNull, Is.Null) behind Arg<T>.
using System;
using System.Collections;
using System.Linq.Expressions;

namespace Rhino.Mocks.Constraints
{
    public abstract class AbstractConstraint
    {
        public abstract bool Eval(object obj);

        public abstract string Message { get; }
    }

    internal class PredicateConstraint : AbstractConstraint
    {
        private readonly Func<object, bool> predicate;
        private readonly string message;

        public PredicateConstraint(Func<object, bool> predicate, string message)
        {
            this.predicate = predicate;
            this.message = message;
        }

        public override bool Eval(object obj)
        {
            return predicate(obj);
        }

        public override string Message
        {
            get { return message; }
        }
    }

    /// <summary>Equal as Rhino Mocks compares: Equals, and arrays item by item.</summary>
    public class Equal : AbstractConstraint
    {
        private readonly object expected;

        public Equal(object expected)
        {
            this.expected = expected;
        }

        public override bool Eval(object obj)
        {
            return AreEqual(expected, obj);
        }

        public override string Message
        {
            get { return "equal to " + (expected == null ? "null" : expected.ToString()); }
        }

        internal static bool AreEqual(object expected, object actual)
        {
            if (expected == null || actual == null)
            {
                return expected == null && actual == null;
            }
            if (expected is Array && actual is Array)
            {
                IEnumerator e1 = ((IEnumerable)expected).GetEnumerator();
                IEnumerator e2 = ((IEnumerable)actual).GetEnumerator();
                while (true)
                {
                    bool more1 = e1.MoveNext();
                    bool more2 = e2.MoveNext();
                    if (more1 != more2)
                    {
                        return false;
                    }
                    if (!more1)
                    {
                        return true;
                    }
                    if (!AreEqual(e1.Current, e2.Current))
                    {
                        return false;
                    }
                }
            }
            return expected.Equals(actual);
        }
    }

    public class LambdaConstraint<T> : AbstractConstraint
    {
        private readonly Expression<Predicate<T>> expression;
        private Predicate<T> compiled;

        public LambdaConstraint(Expression<Predicate<T>> expression)
        {
            this.expression = expression;
        }

        public override bool Eval(object obj)
        {
            if (obj != null && !(obj is T))
            {
                return false;
            }
            if (obj == null && typeof(T).IsValueType)
            {
                return false;
            }
            if (compiled == null)
            {
                compiled = expression.Compile();
            }
            return compiled((T)obj);
        }

        public override string Message
        {
            get { return expression.ToString(); }
        }
    }

    public static class Is
    {
        public static AbstractConstraint Anything()
        {
            return new PredicateConstraint(o => true, "anything");
        }

        public static AbstractConstraint Null()
        {
            return new PredicateConstraint(o => o == null, "equal to null");
        }

        public static AbstractConstraint NotNull()
        {
            return new PredicateConstraint(o => o != null, "not equal to null");
        }

        public static AbstractConstraint Equal(object obj)
        {
            return new Equal(obj);
        }
    }
}
