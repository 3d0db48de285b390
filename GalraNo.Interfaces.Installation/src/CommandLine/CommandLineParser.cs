/*
 * Turns command-line arguments into a CommandLineResult. Only the support tag, written with a
 * leading slash or dash and in any letter case, sets SupportMode; every other argument is ignored.
 */
using System;
using GalraNo.Hie.Configuration;

namespace GalraNo.Interfaces.Installation.CommandLine
{
    public class CommandLineParser
    {
        private readonly string SupportTag = "support";
        private readonly string TagModifier1 = "/";
        private readonly string TagModifier2 = "-";

        public CommandLineResult Parse(string[] args)
        {
            var result = new CommandLineResult();

            // A null array gives a default result, so SupportMode stays false.
            if (args == null)
            {
                return result;
            }
            
            foreach (var arg in args)
            {
                ParseArgument(arg, result);
            }

            return result;
        }

        private void ParseArgument(string argument, CommandLineResult result)
        {
            var supportTag1 = TagModifier1 + SupportTag;
            var supportTag2 = TagModifier2 + SupportTag;
           
            // Both sides are compared in lower case, so "/SUPPORT" and "-Support" match too.
            if (argument.ToLower() == supportTag1 || argument.ToLower() == supportTag2)
            {
                result.SupportMode = true;
            }
        }
    }
}
