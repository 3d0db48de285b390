/*
 * Chooses between silent and interactive installs. With more than one command-line argument, it
 * logs each argument with passwords masked, runs the silent installer and exits with code 0 on
 * success or 1 otherwise. With zero or one argument, it parses the arguments and opens the main
 * form.
 */
using System;
using System.Windows.Forms;
using GalraNo.Interfaces.Installation.CommandLine;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.SilentInstaller;
using GalraNo.Interfaces.Installation.UI;
using GalraNo.Interfaces.Installation.Logging;
using log4net.Config;
using log4net;

namespace GalraNo.Interfaces.Installation
{
    static class Program
    {
        private static readonly ILog Logger = LogManager.GetLogger(typeof(Program));

        [STAThread]
        static void Main(string[] args)
        {
            // Loads log4net settings from the application configuration before any logging takes
            // place.
            XmlConfigurator.Configure();
            if(args.Length>1)
            {

                int i=0;
                foreach(var arg in args)
                {
                    Logger.Debug(string.Format("Command line parameter [{0}]=[{1}]",i++,ProcessArg(arg)));
                }

                DeploymentProcessState state = new SilentInstallManager().Execute(args);
                Environment.Exit(state.Status == DeploymentProcessStateStatus.Success ? 0 : 1);
            }
            else
            {
                var commandLineParser = new CommandLineParser();
                CommandLineResult result = commandLineParser.Parse(args);
                Application.Run(new MainForm(result));
            }
        }

        /// <summary>
        /// Masks only the text between the first and second '=' of a password argument, keeping its
        /// length: "--DBPwd=abc" logs as "--DBPwd=***". Any text after a second '=' is dropped from
        /// the log line, and an argument with no '=' is returned unchanged.
        /// </summary>
        private static string ProcessArg(string arg)
        {
            if(arg.StartsWith("--DBPwd") || arg.StartsWith("--ServicePwd"))
            {
                var parts = arg.Split(new char[] { '=' });
                if(parts.Length>=2)
                {
                    string mask = new String('*', parts[1].Length);
                    return string.Format("{0}={1}", parts[0], mask);
                }
            }
            return arg;
        }
    }

}
