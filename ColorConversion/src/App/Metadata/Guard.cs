using System;
using System.Diagnostics.CodeAnalysis;

using ImageGear.Core;

namespace App.Metadata
{
    /// <summary>
    /// Run-time error checking.
    /// <p>The ImGear classes throw exceptions on error, so that control cannot continue where it
    /// shouldn't.</p>
    /// </summary>
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "No other way to reorganize")]
    [SuppressMessage("Microsoft.Design", "CA1052:StaticHolderTypesShouldBeSealed", Justification = "Already sealed")]
    internal sealed class Guard
    {
        /// <summary>
        /// Private constructor
        /// </summary>
        private Guard()
        {
        }

        // Methods
        /// <summary>
        /// Returns an exception if the value is null.
        /// </summary>
        /// <remarks>
        /// This overload uses the default exception message.
        /// </remarks>
        /// <param name="val">The value to check for nulls.</param>
        /// <exception cref="ImGearException">Parameter has invalid value.</exception>
        public static void AssertNotNull(object val)
        {
            AssertNotNull(val, string.Empty);
        }

        /// <summary>
        /// Returns an exception if the value is null.<p>This overload lets you specify the exception message.</p>
        /// </summary>
        /// <param name="val">The value to check for nulls.</param>
        /// <param name="exMessage">The message to store in the exception, when it is thrown.</param>
        /// <exception cref="ImGearException">Parameter has invalid value.</exception>
        public static void AssertNotNull(object val, string exMessage)
        {
            Assert(!(null == val), exMessage);
        }

        /// <summary>
        /// Returns an exception if the value is not equal to the expected value.
        /// </summary>
        /// <remarks>
        /// This overload uses the default exception message.
        /// </remarks>
        /// <param name="val">The value to check to make sure it is what it should be.</param>
        /// <param name="expectedValue">The value that you expect val to be.</param>
        /// <exception cref="ImGearException">Parameter has invalid value.</exception>
        public static void AssertEquals(object val, object expectedValue)
        {
            AssertEquals(val, expectedValue, string.Empty);
        }

        /// <summary>
        /// Returns an exception if the value is not equal to the expected value.<p>This overload lets you specify the exception message.</p>
        /// </summary>
        /// <param name="val">The value to check to make sure it is what it should be.</param>
        /// <param name="expectedValue">The value that you expect val to be.</param>
        /// <param name="exMessage">The message to store in the exception, when it is thrown.</param>
        /// <exception cref="ImGearException">Parameter has invalid value.</exception>
        public static void AssertEquals(object val, object expectedValue, string exMessage)
        {
            // This calls Equals on val, so a null val throws a NullReferenceException instead of
            // an ImGearException.
            Assert(val.Equals(expectedValue), exMessage);
        }

        /// <summary>
        /// Returns an exception if the value is false.
        /// </summary>
        /// <remarks>
        /// <p>This overload uses the default exception message.</p>
        /// </remarks>
        /// <param name="val">If false, an exception is returned.</param>
        /// <exception cref="ImGearException">Parameter has invalid value.</exception>
        public static void Assert(bool val)
        {
            Assert(val, string.Empty);
        }

        /// <summary>
        /// Returns an exception if the value is false.<p>This overload lets you specify the exception message.</p>
        /// </summary>
        /// <param name="val">If false, an exception is returned.</param>
        /// <param name="exMessage">The message that is passed in the exception.</param>
        /// <exception cref="ImGearException">Parameter has invalid value.</exception>
        public static void Assert(bool val, string exMessage)
        {
            if (!val)
            {
                // Every failed check reports PARAMETER_HAS_INVALID_VALUE, whatever the message
                // says.
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, exMessage);
            }
        }

        /// <summary>
        /// Returns an exception saying that something isn't implemented.
        /// </summary>
        /// <exception cref="ImGearException">This function is not implemented yet.</exception>
        public static void NotImplemented()
        {
            ThrowNotImplemented(string.Empty);
        }

        /// <summary>
        /// Returns an exception saying that something isn't implemented.
        /// </summary>
        /// <param name="exMessage">The message that is passed in the exception.</param>
        /// <exception cref="ImGearException">This function is not implemented yet.</exception>
        public static void ThrowNotImplemented(string exMessage)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, exMessage);
        }
    }
}
