using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Reflection;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration
{
    /// <summary>
    /// Validates a configuration object: the ValidationAttributes on its properties, the
    /// DependencyValidationAttribute on its class, then the same for each nested object.
    /// </summary>
    public class ConfigValidator : IConfigValidator
    {
        public IEnumerable<ErrorInfo> Validate(object config)
        {
            var errors = new List<ErrorInfo>();
            Validate(config, errors);
            return errors;
        }

        private static void Validate(object config, List<ErrorInfo> errors)
        {
            if (config == null) return;
            var type = config.GetType();

            var dependency = type.GetAttribute<DependencyValidationAttribute>();
            if (dependency != null)
            {
                errors.AddRange(dependency.Validate(config));
            }

            foreach (var property in type.GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (property.GetIndexParameters().Length > 0 || !property.CanRead) continue;
                object value = property.GetValue(config, null);

                foreach (ValidationAttribute attribute in property.GetCustomAttributes(typeof(ValidationAttribute), true))
                {
                    if (!attribute.IsValid(value))
                    {
                        errors.Add(new ErrorInfo(property.Name, attribute.FormatErrorMessage(property.Name), config));
                    }
                }

                if (value == null || value is string || property.PropertyType.IsValueType) continue;
                if (value is IEnumerable)
                {
                    foreach (var item in (IEnumerable) value)
                    {
                        if (item != null && !(item is string) && !item.GetType().IsValueType) Validate(item, errors);
                    }
                }
                else if (property.PropertyType.Assembly == type.Assembly || property.PropertyType.Assembly == typeof(ConfigValidator).Assembly)
                {
                    Validate(value, errors);
                }
            }
        }
    }
}
