/*
 * Defines XdsException as the base for registry errors and eight subclasses, each marking one
 * error case so callers can catch that case by type or catch the base to take them all. Every
 * class offers the same four constructors: none, a message, a message with an inner exception, and
 * the serialization form that rebuilds an instance from SerializationInfo. All constructors pass
 * straight to the base class and add no fields or logic.
 */
using System;

namespace GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions
{
    /// <summary>
    /// Catching this type also catches every subclass below, since each derives from it directly.
    /// </summary>
    public class XdsException : Exception
    {
        /// <summary>
        /// Leaves Message to the default text that Exception supplies.
        /// </summary>
        public XdsException()
        {
        }

        public XdsException(string message)
            : base(message)
        {
        }

        /// <summary>
        /// Keeps the wrapped exception as InnerException so its own message and stack trace
        /// survive.
        /// </summary>
        public XdsException(string message, Exception exception)
            : base(message, exception)
        {
        }
        /// <summary>
        /// Deserialization form; the base call restores message, inner exception and stack trace
        /// from the stored data.
        /// </summary>
        public XdsException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Has no access modifier, so it is internal; code outside this assembly can only see it as an
    /// XdsException.
    /// </summary>
    class XdsDuplicateUniqueIdException : XdsException
    {
        public XdsDuplicateUniqueIdException()
        {
        }

        public XdsDuplicateUniqueIdException(string message)
            : base(message)
        {
        }

        public XdsDuplicateUniqueIdException(string message, Exception exception)
            : base(message, exception)
        {
        }
        public XdsDuplicateUniqueIdException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Handlers for XdsException also catch it; its type is the only information it adds.
    /// </summary>
    public class XdsMetadataException : XdsException
    {
        public XdsMetadataException()
        {
        }

        public XdsMetadataException(string message)
            : base(message)
        {
        }

        public XdsMetadataException(string message, Exception exception)
            : base(message, exception)
        {
        }
        public XdsMetadataException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Like its siblings, takes the base's serialization and inner-exception support unchanged.
    /// </summary>
    public class XdsMetadataUpdateException : XdsException
    {
        public XdsMetadataUpdateException()
        {
        }

        public XdsMetadataUpdateException(string message)
            : base(message)
        {
        }

        public XdsMetadataUpdateException(string message, Exception exception)
            : base(message, exception)
        {
        }
        public XdsMetadataUpdateException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// A handler for this type must come before any handler for XdsException, or the compiler
    /// rejects it as unreachable.
    /// </summary>
    public class XdsMetadataVersionException : XdsException
    {
        public XdsMetadataVersionException()
        {
        }

        public XdsMetadataVersionException(string message)
            : base(message)
        {
        }

        public XdsMetadataVersionException(string message, Exception exception)
            : base(message, exception)
        {
        }
        public XdsMetadataVersionException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Carries only the base Exception data: message, inner exception and stack trace.
    /// </summary>
    public class XdsNonIdenticalHashException : XdsException
    {
        public XdsNonIdenticalHashException()
        {
        }

        public XdsNonIdenticalHashException(string message)
            : base(message)
        {
        }

        public XdsNonIdenticalHashException(string message, Exception exception)
            : base(message, exception)
        {
        }
        public XdsNonIdenticalHashException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Its message text is whatever the thrower passes; the class sets none of its own.
    /// </summary>
    public class XdsPatientDoesNotMatchException : XdsException
    {
        public XdsPatientDoesNotMatchException()
        {
        }

        public XdsPatientDoesNotMatchException(string message)
            : base(message)
        {
        }

        public XdsPatientDoesNotMatchException(string message, Exception exception)
            : base(message, exception)
        {
        }
        public XdsPatientDoesNotMatchException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Public, so callers outside this assembly can catch it by name, unlike the internal
    /// duplicate-id class.
    /// </summary>
    public class XdsStoredQueryMissingParamException : XdsException
    {
        public XdsStoredQueryMissingParamException()
        {
        }

        public XdsStoredQueryMissingParamException(string message)
            : base(message)
        {
        }

        public XdsStoredQueryMissingParamException(string message, Exception exception)
            : base(message, exception)
        {
        }
        public XdsStoredQueryMissingParamException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Built like every sibling, so a new case means copying these four constructors.
    /// </summary>
    public class XdsUnknownStoredQueryException : XdsException
    {
        public XdsUnknownStoredQueryException()
        {
        }

        public XdsUnknownStoredQueryException(string message)
            : base(message)
        {
        }

        public XdsUnknownStoredQueryException(string message, Exception exception)
            : base(message, exception)
        {
        }
        public XdsUnknownStoredQueryException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
    }
}
