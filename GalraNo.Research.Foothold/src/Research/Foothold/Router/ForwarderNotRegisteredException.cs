/*
 * Exception type that carries only a message and adds no members to ApplicationException.
 */
using System;

namespace GalraNo.Research.Foothold.Router
{
    public class ForwarderNotRegisteredException : ApplicationException
    {
        public ForwarderNotRegisteredException(string message)
            : base(message)
        { }
    }
}
