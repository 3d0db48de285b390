namespace GalraNo.Hie.Configuration.Validators
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using GalraNo.Hie.Core.Extensions;

    /// <summary>
    /// validationattribute to check the string value and not validate it if it is empty.
    /// </summary>
    public class VersionValidatorAttribute : ValidationAttribute
    {
        public override bool IsValid(object value)
        {
            // Empty or null passes; anything else must parse with System.Version, e.g. "5.8.2"
            // passes, "5" fails.
            if (value == null || value.ToString().IsNullOrEmpty())
            {
                return true;
            }

            try
            {
                var version = new Version(value.ToString());
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
