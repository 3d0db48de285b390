using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data.Odbc;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// Picks the interface database inside a screen: an ODBC DSN (from the machine's ODBC data
    /// sources, narrowed to Filter where it is set) with its user and password. A selection is
    /// valid once a connection opens with them; the server and database names are then read from
    /// that connection.
    /// </summary>
    public class dsn : UserControl
    {
        private readonly ComboBox comboDsn = new ComboBox();
        private readonly TextBox textUser = new TextBox();
        private readonly TextBox textPassword = new TextBox();
        private ConfigManager.DatabaseInfo database;

        public dsn()
        {
            AddRow("DSN:", comboDsn, 12);
            AddRow("User:", textUser, 42);
            AddRow("Password:", textPassword, 72);
            comboDsn.DropDownStyle = ComboBoxStyle.DropDownList;
            textPassword.UseSystemPasswordChar = true;
        }

        /// <summary>The DSNs offered; null offers every data source.</summary>
        public ReadOnlyCollection<string> Filter { get; set; }

        /// <summary>The DSN, user and password entered (server and database once validated); null with no DSN chosen.</summary>
        public ConfigManager.DatabaseInfo Database
        {
            get
            {
                string name = comboDsn.SelectedItem as string;
                if (string.IsNullOrEmpty(name)) return null;
                if (database == null || database.DSN != name || database.UserID != textUser.Text || database.Password != textPassword.Text)
                {
                    database = new ConfigManager.DatabaseInfo(name, textUser.Text, textPassword.Text, string.Empty, string.Empty);
                }
                return database;
            }
            set
            {
                database = value;
                if (value == null) return;
                if (!comboDsn.Items.Contains(value.DSN)) comboDsn.Items.Add(value.DSN);
                comboDsn.SelectedItem = value.DSN;
                textUser.Text = value.UserID;
                textPassword.Text = value.Password;
            }
        }

        /// <summary>Fills the DSN list again from the machine's data sources.</summary>
        public void RefreshDSNList()
        {
            string selected = comboDsn.SelectedItem as string;
            comboDsn.Items.Clear();
            foreach (string name in GetDataSourceNames().Where(n => Filter == null || Filter.Contains(n, StringComparer.OrdinalIgnoreCase)))
            {
                comboDsn.Items.Add(name);
            }
            if (selected != null && comboDsn.Items.Contains(selected)) comboDsn.SelectedItem = selected;
            else if (comboDsn.Items.Count > 0) comboDsn.SelectedIndex = 0;
        }

        /// <summary>True when a connection opens with the DSN, user and password chosen.</summary>
        public bool IsValidSelection()
        {
            ConfigManager.DatabaseInfo info = Database;
            if (info == null) return false;
            try
            {
                using (var connection = new OdbcConnection("DSN=" + info.DSN + ";UID=" + info.UserID + ";PWD=" + info.Password))
                {
                    connection.Open();
                    info.Server = connection.DataSource;
                    info.DatabaseName = connection.Database;
                }
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>The ODBC data sources: the registry's lists on Windows, else the unixODBC odbc.ini files.</summary>
        private static IEnumerable<string> GetDataSourceNames()
        {
            var names = new SortedSet<string>(StringComparer.OrdinalIgnoreCase);
            if (Environment.OSVersion.Platform == PlatformID.Win32NT)
            {
                foreach (RegistryKey root in new[] { Registry.CurrentUser, Registry.LocalMachine })
                {
                    using (RegistryKey key = root.OpenSubKey(@"Software\ODBC\ODBC.INI\ODBC Data Sources"))
                    {
                        if (key != null) names.UnionWith(key.GetValueNames());
                    }
                }
                return names;
            }

            string odbcIni = Environment.GetEnvironmentVariable("ODBCINI");
            string home = Environment.GetEnvironmentVariable("HOME");
            foreach (string file in new[] { odbcIni, "/etc/odbc.ini", home == null ? null : Path.Combine(home, ".odbc.ini") })
            {
                if (string.IsNullOrEmpty(file) || !File.Exists(file)) continue;
                foreach (string line in File.ReadAllLines(file).Select(l => l.Trim()))
                {
                    if (line.StartsWith("[") && line.EndsWith("]") && !line.Equals("[ODBC Data Sources]", StringComparison.OrdinalIgnoreCase))
                    {
                        names.Add(line.Substring(1, line.Length - 2));
                    }
                }
            }
            return names;
        }

        private void AddRow(string caption, Control box, int top)
        {
            Controls.Add(new Label { Text = caption, Location = new Point(12, top + 3), AutoSize = true });
            box.Location = new Point(90, top);
            box.Width = 218;
            Controls.Add(box);
        }
    }
}
