// Stand-in for CommandLine.Parser of Command Line Parser Library 1.9: fills the [Option] properties
// of an options object from the command line (only the calls the installer makes).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;

namespace CommandLine
{
    public class Parser
    {
        public Parser(Action<ParserSettings> configuration)
        {
            if (configuration == null) throw new ArgumentNullException("configuration");
            Settings = new ParserSettings();
            configuration(Settings);
        }

        public ParserSettings Settings { get; private set; }

        /// <summary>
        /// Sets the value of each switch given. False (with the usage
        /// written to HelpWriter) on an unknown switch (unless ignored), a value that does not
        /// convert, a switch without its value, or a required switch left out.
        /// </summary>
        public bool ParseArguments(string[] args, object options)
        {
            if (args == null) throw new ArgumentNullException("args");
            if (options == null) throw new ArgumentNullException("options");

            var specs = GetOptions(options.GetType());

            var errors = new List<string>();
            var given = new HashSet<OptionSpec>();
            for (int i = 0; i < args.Length; i++)
            {
                string arg = args[i];
                string name;
                string value = null;
                if (arg.StartsWith("--", StringComparison.Ordinal) && arg.Length > 2)
                {
                    name = arg.Substring(2);
                    int equals = name.IndexOf('=');
                    if (equals >= 0)
                    {
                        value = name.Substring(equals + 1);
                        name = name.Substring(0, equals);
                    }
                }
                else
                {
                    if (!Settings.IgnoreUnknownArguments) errors.Add("Unknown argument: " + arg);
                    continue;
                }

                OptionSpec spec = specs.FirstOrDefault(s => s.Matches(name));
                if (spec == null)
                {
                    if (!Settings.IgnoreUnknownArguments) errors.Add("Unknown option: " + arg);
                    else if (value == null && i + 1 < args.Length && !args[i + 1].StartsWith("-", StringComparison.Ordinal)) i++;
                    continue;
                }

                bool isSwitch = spec.Property.PropertyType == typeof(bool);
                if (value == null && !isSwitch)
                {
                    if (i + 1 >= args.Length)
                    {
                        errors.Add("Option " + arg + " needs a value.");
                        continue;
                    }
                    value = args[++i];
                }

                if (!SetValue(spec, options, value ?? "true"))
                {
                    errors.Add("Option " + arg + ": '" + value + "' is not a valid " + spec.Property.PropertyType.Name + ".");
                }
                given.Add(spec);
            }

            foreach (var spec in specs.Where(s => s.Attribute.Required && !given.Contains(s)))
            {
                errors.Add("Required option --" + spec.Attribute.LongName + " is missing.");
            }

            if (errors.Count == 0) return true;

            if (Settings.HelpWriter != null)
            {
                Settings.HelpWriter.WriteLine(GetUsage(errors, specs));
            }
            return false;
        }

        private bool SetValue(OptionSpec spec, object options, string value)
        {
            try
            {
                spec.Property.SetValue(options, ConvertValue(spec.Property.PropertyType, value), null);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        private object ConvertValue(Type type, string value)
        {
            Type target = Nullable.GetUnderlyingType(type) ?? type;
            if (target == typeof(string)) return value;
            if (target.IsEnum) return Enum.Parse(target, value);

            TypeConverter converter = TypeDescriptor.GetConverter(target);
            if (converter != null && converter.CanConvertFrom(typeof(string)))
            {
                return converter.ConvertFromInvariantString(value);
            }

            MethodInfo parse = target.GetMethod("Parse", BindingFlags.Public | BindingFlags.Static, null, new[] { typeof(string) }, null);
            if (parse != null) return parse.Invoke(null, new object[] { value });

            throw new NotSupportedException("No conversion from text to " + target.Name);
        }

        private static string GetUsage(IEnumerable<string> errors, IEnumerable<OptionSpec> specs)
        {
            var text = new StringBuilder();
            foreach (string error in errors) text.AppendLine(error);
            text.AppendLine();
            foreach (var spec in specs)
            {
                text.Append("  --").Append(spec.Attribute.LongName);
                if (spec.Attribute.Required) text.Append(" (required)");
                if (!string.IsNullOrEmpty(spec.Attribute.HelpText)) text.Append("  ").Append(spec.Attribute.HelpText);
                text.AppendLine();
            }
            return text.ToString();
        }

        private static List<OptionSpec> GetOptions(Type type)
        {
            return type.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                       .Where(p => p.CanWrite)
                       .Select(p => new OptionSpec(p, (OptionAttribute)Attribute.GetCustomAttribute(p, typeof(OptionAttribute), true)))
                       .Where(s => s.Attribute != null)
                       .ToList();
        }

        private sealed class OptionSpec
        {
            public OptionSpec(PropertyInfo property, OptionAttribute attribute)
            {
                Property = property;
                Attribute = attribute;
            }

            public PropertyInfo Property { get; private set; }
            public OptionAttribute Attribute { get; private set; }

            public bool Matches(string name)
            {
                return Attribute.LongName != null && string.Equals(Attribute.LongName, name, StringComparison.Ordinal);
            }
        }
    }
}
