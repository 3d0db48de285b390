namespace GalraNo.Hie.Configuration.Validators
{
    using System.ComponentModel.DataAnnotations;
    using System.IO;
    using GalraNo.Hie.Core.Extensions;

    /// <summary>
    /// validationattribute to check that the file exists and not validate it if it is empty.
    /// </summary>
    public class FilePathAttribute : ValidationAttribute
    {
        public override bool IsValid(object value)
        {
            // Null or empty passes, so the setting is optional; only a non-empty value must name
            // an existing file.
            if (value == null || value.ToString().IsNullOrEmpty())
            {
                return true;
            }
            
            return File.Exists(value.ToString());
        }
    }
}
