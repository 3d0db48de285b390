// Stand-in for CommandLine.OptionAttribute of Command Line Parser Library 1.9 (only what the installer uses).
using System;

namespace CommandLine
{
    /// <summary>Marks a property as a switch: --LongName=value or --LongName value.</summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
    public sealed class OptionAttribute : Attribute
    {
        public OptionAttribute(string longName)
        {
            LongName = longName;
        }

        public string LongName { get; private set; }

        /// <summary>Parsing fails when a required switch is missing.</summary>
        public bool Required { get; set; }

        public string HelpText { get; set; }
    }
}
