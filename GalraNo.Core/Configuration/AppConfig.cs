using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using GalraNo.Core.Cryptography;

namespace GalraNo.Core.Configuration
{
    /// <summary>Settings read and written by "Section/Key" paths.</summary>
    public interface IConfiguration
    {
        NGValue this[string keyPath] { get; set; }
    }

    /// <summary>
    /// The program's INI file (INI_FileName, NGConfig.INI beside the program unless set), read by
    /// "Section/Key" paths. The database login: [Data Sources] Source1 names the DSN, whose section holds
    /// UID and PWD; a value starting with "~" is stored Blowfish-encrypted (NGEncrypt user / password key).
    /// </summary>
    public class AppConfig : IConfiguration
    {
        public const string DefaultIniFileName = "NGConfig.INI";

        private static readonly AppConfig s_Instance = new AppConfig();

        public static AppConfig Instance
        {
            get { return s_Instance; }
        }

        public AppConfig()
        {
            INI_FileName = DefaultIniFileName;
        }

        public string INI_FileName { get; set; }

        private string IniPath
        {
            get { return Path.IsPathRooted(INI_FileName) ? INI_FileName : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, INI_FileName); }
        }

        public NGValue this[string keyPath]
        {
            get
            {
                string section, key;
                Split(keyPath, out section, out key);
                return new NGValue(IniFile.Read(IniPath, section, key));
            }
            set
            {
                string section, key;
                Split(keyPath, out section, out key);
                IniFile.Write(IniPath, section, key, value == null ? string.Empty : value.ToString());
            }
        }

        private static void Split(string keyPath, out string section, out string key)
        {
            int i = keyPath == null ? -1 : keyPath.LastIndexOf('/');
            if (i < 0)
                throw new ArgumentException("A key path is \"Section/Key\".", "keyPath");
            section = keyPath.Substring(0, i);
            key = keyPath.Substring(i + 1);
        }

        public string GetDSN()
        {
            return this["Data Sources/Source1"].GetString();
        }

        public string GetUID()
        {
            return GetUID(GetDSN());
        }

        public string GetUID(string dsn)
        {
            return Plain(IniFile.Read(IniPath, dsn, "UID"), NGEncrypt.sNG_USER_KEY);
        }

        public string GetPWD()
        {
            return GetPWD(GetDSN());
        }

        public string GetPWD(string dsn)
        {
            return Plain(IniFile.Read(IniPath, dsn, "PWD"), NGEncrypt.sNG_PASSWORD_KEY);
        }

        private static string Plain(string value, string key)
        {
            if (value == null)
                return string.Empty;
            return value.StartsWith("~") ? NGEncrypt.DecryptBlowfish(value.Substring(1), key) : value;
        }
    }

    /// <summary>Reads and writes key=value lines under [section] headers (names case-insensitive, ';' comments).</summary>
    internal static class IniFile
    {
        public static string Read(string path, string section, string key)
        {
            if (!File.Exists(path))
                return null;
            string current = null;
            foreach (string raw in File.ReadAllLines(path))
            {
                string line = raw.Trim();
                if (line.Length == 0 || line[0] == ';')
                    continue;
                if (line[0] == '[' && line.EndsWith("]"))
                    current = line.Substring(1, line.Length - 2).Trim();
                else if (current != null && string.Equals(current, section, StringComparison.OrdinalIgnoreCase))
                {
                    int eq = line.IndexOf('=');
                    if (eq > 0 && string.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                        return line.Substring(eq + 1).Trim();
                }
            }
            return null;
        }

        public static void Write(string path, string section, string key, string value)
        {
            List<string> lines = File.Exists(path) ? new List<string>(File.ReadAllLines(path)) : new List<string>();
            string current = null;
            int sectionEnd = -1;
            for (int i = 0; i < lines.Count; i++)
            {
                string line = lines[i].Trim();
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    current = line.Substring(1, line.Length - 2).Trim();
                    continue;
                }
                if (current == null || !string.Equals(current, section, StringComparison.OrdinalIgnoreCase))
                    continue;
                if (line.Length > 0)
                    sectionEnd = i;
                int eq = line.IndexOf('=');
                if (eq > 0 && string.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                {
                    lines[i] = key + "=" + value;
                    File.WriteAllLines(path, lines.ToArray());
                    return;
                }
            }
            if (sectionEnd < 0)
            {
                int header = lines.FindIndex(l => string.Equals(l.Trim(), "[" + section + "]", StringComparison.OrdinalIgnoreCase));
                if (header < 0)
                {
                    lines.Add("[" + section + "]");
                    sectionEnd = lines.Count - 1;
                }
                else
                    sectionEnd = header;
            }
            lines.Insert(sectionEnd + 1, key + "=" + value);
            File.WriteAllLines(path, lines.ToArray());
        }
    }
}
