using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// A user's saved screen preferences (table user_preferences: application, login, item, value): read
    /// item by item, changed in memory by SetItem and written by Save.
    /// </summary>
    public class UserPreferences
    {
        private class Item
        {
            public string Application;
            public string LoginId;
            public string Key;
            public string Value;
            public string UserId;
        }

        private readonly Dictionary<string, Item> m_Changed = new Dictionary<string, Item>();

        private static string KeyOf(string application, string loginId, string key)
        {
            return (application + "|" + loginId + "|" + key).ToUpperInvariant();
        }

        /// <summary>The value saved under the item; null where none is.</summary>
        public string GetItem(string application, string loginId, string key)
        {
            Item changed;
            if (m_Changed.TryGetValue(KeyOf(application, loginId, key), out changed))
                return changed.Value;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            using (IDataReader reader = cdb.Query("SELECT item_value FROM user_preferences WHERE application = @application AND login_id = @login_id AND item_name = @item_name",
                CommandBehavior.Default, new SmartParam("@application", application), new SmartParam("@login_id", loginId), new SmartParam("@item_name", key)))
            {
                return reader.Read() && !reader.IsDBNull(0) ? reader.GetValue(0).ToString() : null;
            }
        }

        /// <summary>Changes the item; Save writes it.</summary>
        public void SetItem(string application, string loginId, string key, string value, string userId)
        {
            m_Changed[KeyOf(application, loginId, key)] = new Item { Application = application, LoginId = loginId, Key = key, Value = value, UserId = userId };
        }

        /// <summary>Writes the changed items.</summary>
        public void Save()
        {
            if (m_Changed.Count == 0)
                return;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                Save(cdb, null);
        }

        /// <summary>Writes the changed items on a connection, as Save does (the screens name the kind of item they saved).</summary>
        public void Save<T>(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            Save(cdb, currentUser);
        }

        /// <summary>Writes the changed items on a connection (in its transaction).</summary>
        public void Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            {
                foreach (Item item in m_Changed.Values)
                {
                    SmartParam[] keys = { new SmartParam("@application", item.Application), new SmartParam("@login_id", item.LoginId), new SmartParam("@item_name", item.Key) };
                    cdb.ExecuteNonQuery("DELETE FROM user_preferences WHERE application = @application AND login_id = @login_id AND item_name = @item_name", keys);
                    cdb.ExecuteNonQuery("INSERT INTO user_preferences (application, login_id, item_name, item_value, modified_by) VALUES (@application, @login_id, @item_name, @item_value, @modified_by)",
                        new SmartParam("@application", item.Application), new SmartParam("@login_id", item.LoginId), new SmartParam("@item_name", item.Key),
                        new SmartParam("@item_value", item.Value), new SmartParam("@modified_by", item.UserId));
                }
            }
            m_Changed.Clear();
        }
    }
}
