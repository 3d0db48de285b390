using System;

namespace GalraNo.GaldaRel.Core
{
    /// <summary>A portal object was not saved because its values are not valid: the errors found.</summary>
    public class ValidationFailedException : Exception
    {
        public ValidationFailedException(ValidationErrorsCollection errors)
            : base("Validation failed.")
        {
            Errors = errors;
        }

        public ValidationErrorsCollection Errors { get; private set; }
    }
}
