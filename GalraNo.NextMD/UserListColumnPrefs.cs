using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>
    /// A user's layout of one list control on one screen (table nx_user_list_column_prefs): the column
    /// order and widths, the sort column ("-" before the index where descending) and the bounds of a
    /// form. One row per user, screen and control: saving replaces it.
    /// </summary>
    [Serializable]
    public class UserListColumnPrefs : NGWebObject
    {
        private const string SQL_SELECT = "SELECT * FROM nx_user_list_column_prefs WHERE user_id = @user_id AND screen_name = @screen_name AND control_name = @control_name AND delete_ind = 'N'";

        public UserListColumnPrefs()
        {
            ScreenName = ControlName = ColumnOrder = ColumnWidths = SortColumn = string.Empty;
            FormHeight = FormLeft = FormTop = FormWidth = string.Empty;
        }

        public UserListColumnPrefs(IDataReader reader)
            : base(reader)
        { }

        public int UserId { get; set; }
        public string ScreenName { get; set; }
        public string ControlName { get; set; }
        public string ColumnOrder { get; set; }
        public string ColumnWidths { get; set; }
        public string SortColumn { get; set; }
        public string FormHeight { get; set; }
        public string FormLeft { get; set; }
        public string FormTop { get; set; }
        public string FormWidth { get; set; }

        /// <summary>The stored layout of the user's control on the screen; null where none is stored.</summary>
        public static UserListColumnPrefs Get(ClientDatabaseConnection cdb, int userId, string screenName, string controlName)
        {
            NGWebArrayList<UserListColumnPrefs> rows = new NGWebArrayList<UserListColumnPrefs>(cdb, SQL_SELECT,
                new SmartParam("@user_id", userId), new SmartParam("@screen_name", screenName), new SmartParam("@control_name", controlName));
            return rows.Count > 0 ? rows[0] : null;
        }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object raw = ExtractField(reader, index);
            string val = Convert.ToString(raw);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "USER_ID": UserId = raw == null ? 0 : Convert.ToInt32(raw); return true;
                case "SCREEN_NAME": ScreenName = val; return true;
                case "CONTROL_NAME": ControlName = val; return true;
                case "COLUMN_ORDER": ColumnOrder = val; return true;
                case "COLUMN_WIDTHS": ColumnWidths = val; return true;
                case "SORT_COLUMN": SortColumn = val; return true;
                case "FORM_HEIGHT": FormHeight = val; return true;
                case "FORM_LEFT": FormLeft = val; return true;
                case "FORM_TOP": FormTop = val; return true;
                case "FORM_WIDTH": FormWidth = val; return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_user_list_column_prefs WHERE user_id = @user_id AND screen_name = @screen_name AND control_name = @control_name";
        }

        protected override SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            return new SmartParam[] { new SmartParam("@user_id", UserId), new SmartParam("@screen_name", ScreenName), new SmartParam("@control_name", ControlName) };
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_user_list_column_prefs (row_id, user_id, screen_name, control_name, column_order, column_widths, sort_column, " +
                "form_height, form_left, form_top, form_width, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @user_id, @screen_name, @control_name, @column_order, @column_widths, @sort_column, " +
                "@form_height, @form_left, @form_top, @form_width, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_user_list_column_prefs SET column_order = @column_order, column_widths = @column_widths, sort_column = @sort_column, " +
                "form_height = @form_height, form_left = @form_left, form_top = @form_top, form_width = @form_width, delete_ind = @delete_ind, " +
                "modified_by = @modified_by, modify_timestamp = @modify_timestamp " +
                "WHERE user_id = @user_id AND screen_name = @screen_name AND control_name = @control_name";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@user_id", UserId));
            parms.Add(new SmartParam("@screen_name", ScreenName));
            parms.Add(new SmartParam("@control_name", ControlName));
            parms.Add(new SmartParam("@column_order", ColumnOrder));
            parms.Add(new SmartParam("@column_widths", ColumnWidths));
            parms.Add(new SmartParam("@sort_column", SortColumn));
            parms.Add(new SmartParam("@form_height", FormHeight));
            parms.Add(new SmartParam("@form_left", FormLeft));
            parms.Add(new SmartParam("@form_top", FormTop));
            parms.Add(new SmartParam("@form_width", FormWidth));
            return parms.ToArray();
        }
    }
}
