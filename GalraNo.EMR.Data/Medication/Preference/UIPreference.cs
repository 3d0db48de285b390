using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication.Preference
{
    /// <summary>
    /// A user's screen settings (user_pref rows of the user, enterprise and practice): single values
    /// (item name = the setting's name) and the column layout of a grid (item name = form name, "." and
    /// the grid's name; value = one "name,display index,width,visible" entry per column, separated by
    /// ";"). Settings are collected with AddComponent / AddDataGridViewComponent and written by Save.
    /// </summary>
    public class UIPreference
    {
        private readonly int m_UserId;
        private readonly string m_EnterpriseId;
        private readonly string m_PracticeId;
        private readonly Dictionary<string, string> m_Items = new Dictionary<string, string>();

        public UIPreference(int userId, string enterpriseId, string practiceId)
        {
            m_UserId = userId;
            m_EnterpriseId = enterpriseId;
            m_PracticeId = practiceId;
        }

        /// <summary>A single value of a screen (componentName names the screen).</summary>
        public void AddComponent(string componentName, string settingName, object value)
        {
            m_Items[settingName] = Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        /// <summary>The column layout of a grid of the form formName.</summary>
        public void AddDataGridViewComponent(string formName, DataGridView grid)
        {
            List<string> columns = new List<string>();
            foreach (DataGridViewColumn column in grid.Columns)
            {
                columns.Add(string.Format(CultureInfo.InvariantCulture, "{0},{1},{2},{3}", column.Name, column.DisplayIndex, column.Width,
                    column.Visible ? "Y" : "N"));
            }
            m_Items[LayoutItemName(formName, grid)] = string.Join(";", columns.ToArray());
        }

        /// <summary>Writes every collected setting.</summary>
        public void Save()
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                foreach (KeyValuePair<string, string> item in m_Items)
                {
                    SmartParam[] keys = {
                        new SmartParam("@enterprise_id", m_EnterpriseId), new SmartParam("@practice_id", m_PracticeId),
                        new SmartParam("@user_id", m_UserId), new SmartParam("@item_name", item.Key),
                        new SmartParam("@item_value", item.Value) };
                    if (client.ExecuteNonQuery("UPDATE user_pref SET item_value = @item_value WHERE enterprise_id = @enterprise_id "
                        + "AND practice_id = @practice_id AND user_id = @user_id AND item_name = @item_name", keys) == 0)
                    {
                        client.ExecuteNonQuery("INSERT INTO user_pref (enterprise_id, practice_id, user_id, item_name, item_value) "
                            + "VALUES (@enterprise_id, @practice_id, @user_id, @item_name, @item_value)", keys);
                    }
                }
            }
            m_Items.Clear();
        }

        /// <summary>The stored value of a setting as the given type, or null when none is stored or it does not convert.</summary>
        public static object LoadValueTypeObjectSetting(string settingName, Type type, int userId, string enterpriseId, string practiceId,
            UserPreferenceComponent component)
        {
            string text = component.Read(settingName, userId, enterpriseId, practiceId);
            if (text == null)
                return null;
            try
            {
                return TypeDescriptor.GetConverter(type).ConvertFromInvariantString(text);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Applies the stored column layout of the grid (order, width, visibility of the columns it
        /// names). False when none is stored.
        /// </summary>
        public static bool LoadAllControlSettings(DataGridView grid, int userId, string enterpriseId, string practiceId,
            UserPreferenceComponent component)
        {
            Form form = grid.FindForm();
            string text = component.Read(LayoutItemName(form == null ? string.Empty : form.Name, grid), userId, enterpriseId, practiceId);
            if (string.IsNullOrEmpty(text))
                return false;
            foreach (string entry in text.Split(';'))
            {
                string[] parts = entry.Split(',');
                if (parts.Length != 4 || !grid.Columns.Contains(parts[0]))
                    continue;
                DataGridViewColumn column = grid.Columns[parts[0]];
                int displayIndex, width;
                if (int.TryParse(parts[1], NumberStyles.Integer, CultureInfo.InvariantCulture, out displayIndex)
                    && displayIndex >= 0 && displayIndex < grid.Columns.Count)
                    column.DisplayIndex = displayIndex;
                if (int.TryParse(parts[2], NumberStyles.Integer, CultureInfo.InvariantCulture, out width) && width > 0)
                    column.Width = width;
                column.Visible = parts[3] == "Y";
            }
            return true;
        }

        internal static string LayoutItemName(string formName, Control grid)
        {
            return formName + "." + grid.Name;
        }
    }

    /// <summary>Reads and removes the stored settings of UIPreference.</summary>
    public class UserPreferenceComponent
    {
        /// <summary>Removes the stored column layout of the grid, so its defaults apply next time.</summary>
        public void RemoveControlSettings(Control grid, int userId, string enterpriseId, string practiceId)
        {
            Form form = grid.FindForm();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("DELETE FROM user_pref WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id "
                    + "AND user_id = @user_id AND item_name = @item_name",
                    new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId),
                    new SmartParam("@user_id", userId),
                    new SmartParam("@item_name", UIPreference.LayoutItemName(form == null ? string.Empty : form.Name, grid)));
            }
        }

        internal string Read(string itemName, int userId, string enterpriseId, string practiceId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue v = client.ExecuteSmartValue("SELECT item_value FROM user_pref WHERE enterprise_id = @enterprise_id "
                    + "AND practice_id = @practice_id AND user_id = @user_id AND item_name = @item_name",
                    new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId),
                    new SmartParam("@user_id", userId), new SmartParam("@item_name", itemName));
                return v.IsNull ? null : v.ToString();
            }
        }
    }
}
