using System;
using System.Collections.Generic;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>A patient's template values by table name (case ignored); a missing table or field is made when read.</summary>
    [Serializable]
    public class TemplateDataTables : Dictionary<string, TemplateDataTable>
    {
        public TemplateDataTables()
            : base(StringComparer.OrdinalIgnoreCase)
        { }

        public new TemplateDataTable this[string tableName]
        {
            get
            {
                TemplateDataTable table;
                if (!TryGetValue(tableName, out table))
                {
                    table = new TemplateDataTable();
                    base[tableName] = table;
                }
                return table;
            }
            set { base[tableName] = value; }
        }

        /// <summary>Stores a value under a key "table.field" (a key without a dot is a field of the table of that name).</summary>
        public void SetValue(string key, string value)
        {
            int dot = key.IndexOf('.');
            string table = dot < 0 ? key : key.Substring(0, dot);
            string field = dot < 0 ? key : key.Substring(dot + 1);
            TemplateDataTable t = this[table];
            TemplateDataValue v;
            if (!t.Fields.TryGetValue(field, out v))
                t.Fields[field] = v = new TemplateDataValue();
            v.Value = value;
        }

        /// <summary>The value under a key "table.field"; null where none is stored.</summary>
        public string GetValue(string key)
        {
            int dot = key.IndexOf('.');
            string table = dot < 0 ? key : key.Substring(0, dot);
            string field = dot < 0 ? key : key.Substring(dot + 1);
            TemplateDataTable t;
            TemplateDataValue v;
            if (TryGetValue(table, out t) && t.Fields.TryGetValue(field, out v))
                return v.Value;
            return null;
        }
    }
}
