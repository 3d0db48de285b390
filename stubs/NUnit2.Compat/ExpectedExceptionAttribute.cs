// Stand-in for NUnit 2.x's ExpectedExceptionAttribute (not in NUnit 3): the test passes only when the
// test method throws the exception type named (that exact type; any exception when none is named) and,
// where ExpectedMessage is set, with that exact message.
using System;
using NUnit.Framework.Interfaces;
using NUnit.Framework.Internal;
using NUnit.Framework.Internal.Commands;

namespace NUnit.Framework
{
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = false, Inherited = false)]
    public class ExpectedExceptionAttribute : NUnitAttribute, IWrapTestMethod
    {
        public ExpectedExceptionAttribute()
        {
        }

        public ExpectedExceptionAttribute(Type exceptionType)
        {
            ExpectedException = exceptionType;
        }

        public Type ExpectedException { get; set; }

        public string ExpectedMessage { get; set; }

        public TestCommand Wrap(TestCommand command)
        {
            return new ExpectedExceptionCommand(command, ExpectedException, ExpectedMessage);
        }

        private class ExpectedExceptionCommand : DelegatingTestCommand
        {
            private readonly Type expectedType;
            private readonly string expectedMessage;

            public ExpectedExceptionCommand(TestCommand innerCommand, Type expectedType, string expectedMessage)
                : base(innerCommand)
            {
                this.expectedType = expectedType;
                this.expectedMessage = expectedMessage;
            }

            public override TestResult Execute(TestExecutionContext context)
            {
                Exception caught = null;
                try
                {
                    innerCommand.Execute(context);
                }
                catch (Exception ex)
                {
                    caught = ex;
                    while (caught is NUnitException && caught.InnerException != null)
                    {
                        caught = caught.InnerException;
                    }
                }

                string expectedName = expectedType == null ? "an exception" : expectedType.FullName;
                if (caught == null)
                {
                    context.CurrentResult.SetResult(ResultState.Failure, expectedName + " was expected");
                }
                else if (expectedType != null && caught.GetType() != expectedType)
                {
                    context.CurrentResult.SetResult(ResultState.Failure,
                        "An unexpected exception type was thrown: expected " + expectedName + " but was " +
                        caught.GetType().FullName + ": " + caught.Message, caught.StackTrace);
                }
                else if (expectedMessage != null && caught.Message != expectedMessage)
                {
                    context.CurrentResult.SetResult(ResultState.Failure,
                        "Expected exception message: <" + expectedMessage + "> but was: <" + caught.Message + ">");
                }
                else
                {
                    context.CurrentResult.SetResult(ResultState.Success);
                }
                return context.CurrentResult;
            }
        }
    }
}
