using System;
using System.Collections.Generic;

namespace GalraNo.Hie.Configuration
{
    /// <summary>
    /// A configuration failed validation; Errors holds what was found.
    /// </summary>
    public class ConfigValidatorException : Exception
    {
        public ConfigValidatorException(string message, IEnumerable<ErrorInfo> errors)
            : base(message)
        {
            Errors = errors;
        }

        public IEnumerable<ErrorInfo> Errors { get; private set; }
    }
}
