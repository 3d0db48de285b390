/*
 * Holds one row of letter query and field layout settings as text.
 */
namespace GalraNo.Shared.Letters
{
    /// <summary>
    /// Every property is a string with a public getter and setter and no default, so each is null
    /// until assigned, and numbers such as font_size or field_row and flags such as font_bold_ind
    /// arrive as text that must be parsed where used.
    /// </summary>
    class QueryModel
    {
        public string query_type { get; set; }
        public string query_fire_order { get; set; }
        public string process_group { get; set; }
        public string query_number { get; set; }
        public string field_number { get; set; }
        public string panel_id { get; set; }
        public string font_name { get; set; }
        public string font_size { get; set; }
        public string font_underline_ind { get; set; }
        public string font_bold_ind { get; set; }
        public string font_italic_ind { get; set; }
        public string field_row { get; set; }
        public string field_left { get; set; }
        public string field_width { get; set; }
        public string field_height { get; set; }
        public string field_format { get; set; }
        public string text_format { get; set; }
        public string text_alignment { get; set; }
        public string table_name { get; set; }
        public string column_name { get; set; }
        public string column_alias { get; set; }
        public string default_format { get; set; }
        public string sql { get; set; }
        public string text_angle { get; set; }
    }
}
