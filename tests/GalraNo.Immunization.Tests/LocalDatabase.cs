using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using GalraNo.Core;
using GalraNo.Data;
using Xunit;

namespace GalraNo.Immunization.Tests
{
    /// <summary>The local database of db/setup.sh and the Rosetta configuration file that names it.</summary>
    internal static class LocalDatabase
    {
        public const string Dsn = "Interface58UD2";
        public const string User = "testuser";
        public const string Password = "<password>";
        public const int RegistryId = 9101;
        public const string RegistryName = "Test Registry";

        public static DatabaseClient Open()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance, Dsn, User, Password);
        }

        /// <summary>
        /// A folder holding the file the admin configuration reads the database from, by the fixed path
        /// C:\GalraNo\RosettaMgr.Exe.Config. Under Mono that path is relative: File.Exists looks for a file of that
        /// very name in the working directory, and with MONO_IOMAP=all the file is then opened as
        /// C:/GalraNo/RosettaMgr.Exe.Config, so both are written.
        /// </summary>
        public static string ConfigFolder()
        {
            string dir = Path.Combine(Path.GetTempPath(), "immunization-tests-" + System.Diagnostics.Process.GetCurrentProcess().Id);
            string config = "<configuration><rosettaSection><database>" +
                "<add key=\"DsnString\" value=\"" + Dsn + "\"/>" +
                "<add key=\"DbUserID\" value=\"" + User + "\"/>" +
                "<add key=\"DbPassword\" value=\"" + System.Security.SecurityElement.Escape(Password) + "\"/>" +
                "</database></rosettaSection></configuration>";
            Directory.CreateDirectory(dir + "/C:/GalraNo");
            File.WriteAllText(dir + "/C:/GalraNo/RosettaMgr.Exe.Config", config);
            // The literal name, made by libc itself: Mono's own file calls would map its backslashes.
            string literal = dir + "/C:\\GalraNo\\RosettaMgr.Exe.Config";
            unlink(literal);
            symlink("C:/GalraNo/RosettaMgr.Exe.Config", literal);
            return dir;
        }

        /// <summary>Runs the action with the configuration folder as the working directory.</summary>
        public static T InConfigFolder<T>(Func<T> action)
        {
            string previous = Environment.CurrentDirectory;
            Environment.CurrentDirectory = ConfigFolder();
            try
            {
                return action();
            }
            finally
            {
                Environment.CurrentDirectory = previous;
            }
        }

        /// <summary>One registry among the external systems, and no stored agents.</summary>
        public static void ResetRegistries()
        {
            using (DatabaseClient db = Open())
            {
                db.ExecuteNonQuery("DELETE FROM imm_registry_config_options");
                db.ExecuteNonQuery("DELETE FROM external_system WHERE external_system_id = @id", new SmartParam("@id", RegistryId));
                db.ExecuteNonQuery("INSERT INTO external_system (external_system_id, external_system_name, external_type) VALUES (@id, @name, 'registry')",
                    new SmartParam("@id", RegistryId), new SmartParam("@name", RegistryName));
            }
        }

        [System.Runtime.InteropServices.DllImport("libc", SetLastError = true)]
        private static extern int symlink(string target, string linkPath);

        [System.Runtime.InteropServices.DllImport("libc", SetLastError = true)]
        private static extern int unlink(string path);

        public static int FreePort()
        {
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }
    }

    [CollectionDefinition("Immunization database")]
    public class ImmunizationDatabase
    {
    }
}
