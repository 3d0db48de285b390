/*
 * Holds the parsed command-line flags, which are only the support-mode switch.
 */
namespace GalraNo.Interfaces.Installation.CommandLine
{
    public class CommandLineResult
    {
        public bool SupportMode { get; set; }
    }
}
