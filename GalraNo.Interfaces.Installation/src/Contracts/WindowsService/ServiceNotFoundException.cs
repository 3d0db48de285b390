/*
 * An exception type named for a service that was not found. Its three constructors only pass the
 * message and inner exception on to Exception.
 */
using System;

namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    public class ServiceNotFoundException : Exception
    {
        public ServiceNotFoundException()
        {
        }

        public ServiceNotFoundException(string message)
            : base(message)
        {
        }

        public ServiceNotFoundException(string message, Exception innerException)
            : base(message, innerException)
        {
        }
    }
}
