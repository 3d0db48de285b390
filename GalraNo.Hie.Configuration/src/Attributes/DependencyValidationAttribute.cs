/*
 * Validates a config object by finding, in the assembly that declares its type, a class
 * implementing IDependencyValidator for exactly that type, creating it and calling its IsValid by
 * reflection. Each returned message becomes an ErrorInfo tagged with the config type's name.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration.Attributes
{
    [AttributeUsage(AttributeTargets.Class)]
    public class DependencyValidationAttribute : Attribute
    {
        /// <summary>
        /// A null config yields an empty list, not an exception; otherwise the assembly scan runs
        /// again on every call.
        /// </summary>
        public IEnumerable<ErrorInfo> Validate(object config)
        {
            if (config == null) return new List<ErrorInfo>();

            var configType = config.GetType();

            //find a class that implements IDependencyValidator<[type of current section]>
            var validatorType =
                configType.Assembly.GetTypes().
                    Where(t => ImplementsIDependencyValidation(t, configType)).
                    FirstOrDefault();

            // Without a matching validator nothing can be checked, so this throws rather than
            // reporting no errors.
            if (validatorType == null)
                throw new ConfigValidatorException(
                    "You must define a class that implements IDependencyValidator<{0}> if you are using the DependencyValidationAttribute".FormatStr(
                        configType.Name), null);

            var validator = Activator.CreateInstance(validatorType);

            var errors = validator.GetType().InvokeMember("IsValid",
                                                          System.Reflection.BindingFlags.InvokeMethod, null, validator,
                                                          config.AsArray()) as IEnumerable<string>;
            // A null result, or one that is not a string sequence, counts as no errors. The Select
            // is deferred, so ErrorInfo objects are built only when the caller enumerates.
            if (errors != null)
                return errors.Select(s => new ErrorInfo(config.GetType().Name, s, config));
            else
                return new List<ErrorInfo>();
        }

        //check to see if the type is an implementation of IDependencyValidator[T]
        private bool ImplementsIDependencyValidation(Type type, Type configType)
        {
            if (type == null)
                return false;

            // The generic argument must equal configType exactly, so a validator written for a
            // base class does not match a derived config.
            return type.GetInterfaces().Where(i =>
                                              i.IsGenericType && i.GetGenericTypeDefinition() ==
                                              typeof (IDependencyValidator<>) &&
                                              i.GetGenericArguments()[0].Equals(configType)).Any();
        }
    }
}
