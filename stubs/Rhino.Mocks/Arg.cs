// Stand-in for Rhino Mocks 3.6 (Arg<T>, Arg, IsArg<T>, OutRefArgDummy<T>): argument constraints named
// inline while a call is recorded (Arg<T>.Is.Anything, Arg<T>.Is.Equal(x), Arg<T>.Matches(...), Arg<T>.Out(v)).
using System;
using System.Linq.Expressions;
using Rhino.Mocks.Constraints;

namespace Rhino.Mocks
{
    public static class Arg<T>
    {
        public static IsArg<T> Is
        {
            get { return new IsArg<T>(); }
        }

        public static T Matches(Expression<Predicate<T>> predicate)
        {
            ArgManager.Add(new ArgConstraint { Constraint = new LambdaConstraint<T>(predicate) });
            return default(T);
        }

        public static OutRefArgDummy<T> Out(T value)
        {
            ArgManager.Add(new ArgConstraint { Constraint = Constraints.Is.Anything(), IsOutRef = true, OutRefValue = value });
            return new OutRefArgDummy<T>();
        }
    }

    public static class Arg
    {
        public static T Is<T>(T arg)
        {
            return Arg<T>.Is.Equal(arg);
        }
    }

    public class OutRefArgDummy<T>
    {
        public T Dummy;
    }

    public class IsArg<T>
    {
        public T Anything
        {
            get { return Add(Constraints.Is.Anything()); }
        }

        public T Null
        {
            get { return Add(Constraints.Is.Null()); }
        }

        public T NotNull
        {
            get { return Add(Constraints.Is.NotNull()); }
        }

        public T Equal(object arg)
        {
            return Add(Constraints.Is.Equal(arg));
        }

        private static T Add(AbstractConstraint constraint)
        {
            ArgManager.Add(new ArgConstraint { Constraint = constraint });
            return default(T);
        }
    }
}
