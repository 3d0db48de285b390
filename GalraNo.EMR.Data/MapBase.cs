using System;
using System.Collections.Generic;
using System.Reflection;
using System.Text;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>One column of a mapped table and the property of the data object that holds it.</summary>
    public class MapItem
    {
        public MapItem(string columnName, string propertyName)
        {
            ColumnName = columnName;
            PropertyName = propertyName;
        }

        public string ColumnName { get; private set; }
        public string PropertyName { get; private set; }
    }

    /// <summary>
    /// Column-to-property map of a MappableObject type and its table: builds the select, insert and update
    /// statements (values as parameters named pi_ + property) and fills an object from a row. The first
    /// item is the row's key. Items whose property the type lacks take no part.
    /// </summary>
    public class MapBase
    {
        private readonly List<MapItem> m_MapList = new List<MapItem>();
        private readonly List<string> m_DataSourceNames = new List<string>();

        public MapBase()
        {
        }

        /// <summary>The type of the data objects this map fills.</summary>
        public Type MappingObjectType { get; set; }

        public List<MapItem> MapList
        {
            get { return m_MapList; }
        }

        public void AddDataSourceNames(params string[] names)
        {
            m_DataSourceNames.AddRange(names);
        }

        public void AddMapItem(string columnName, string propertyName)
        {
            m_MapList.Add(new MapItem(columnName, propertyName));
        }

        /// <summary>Adds the items of another map, each column name preceded by the prefix.</summary>
        public void AddMapItems(string columnPrefix, List<MapItem> items)
        {
            foreach (MapItem item in items)
                m_MapList.Add(new MapItem(columnPrefix + item.ColumnName, item.PropertyName));
        }

        public string SQLSelectStatement
        {
            get
            {
                StringBuilder sb = new StringBuilder("SELECT ");
                bool first = true;
                foreach (MapItem item in MappedItems())
                {
                    sb.Append(first ? "" : ", ").Append(item.ColumnName);
                    first = false;
                }
                return sb.Append(" FROM ").Append(string.Join(", ", m_DataSourceNames.ToArray())).ToString();
            }
        }

        public string SQLInsertStatement(MappableObject item)
        {
            StringBuilder columns = new StringBuilder();
            StringBuilder values = new StringBuilder();
            foreach (MapItem map in MappedItems())
            {
                columns.Append(columns.Length == 0 ? "" : ", ").Append(map.ColumnName);
                values.Append(values.Length == 0 ? "" : ", ").Append(ParamName(map));
            }
            return string.Format("INSERT INTO {0} ({1}) VALUES ({2})", m_DataSourceNames[0], columns, values);
        }

        public string SQLUpdateStatement(MappableObject item)
        {
            List<MapItem> items = MappedItems();
            StringBuilder sets = new StringBuilder();
            for (int i = 1; i < items.Count; i++)
                sets.Append(i == 1 ? "" : ", ").Append(items[i].ColumnName).Append(" = ").Append(ParamName(items[i]));
            return string.Format("UPDATE {0} SET {1} WHERE {2} = {3}", m_DataSourceNames[0], sets, items[0].ColumnName, ParamName(items[0]));
        }

        /// <summary>The object's values for the parameters of the statement.</summary>
        public SmartParam[] SmartParameterList(string sql, MappableObject item, bool isNew)
        {
            List<SmartParam> list = new List<SmartParam>();
            foreach (MapItem map in MappedItems())
            {
                object value = Property(map).GetValue(item, null);
                if (value is DateTime && (DateTime)value == DateTime.MinValue)
                    value = DBNull.Value;
                list.Add(new SmartParam(ParamName(map), value ?? DBNull.Value));
            }
            return list.ToArray();
        }

        /// <summary>A new object filled from the reader's next row; null when there is none.</summary>
        public MappableObject MapData2DomainObject(SmartDataReader reader)
        {
            if (!reader.Read())
                return null;
            MappableObject target = (MappableObject)Activator.CreateInstance(MappingObjectType);
            foreach (MapItem map in MappedItems())
            {
                SmartValue value = reader[map.ColumnName];
                if (value.IsNull || value.IsDBNull)
                    continue;
                PropertyInfo property = Property(map);
                if (property.PropertyType == typeof(DateTime))
                    property.SetValue(target, value.GetDateTime(), null);
                else if (property.PropertyType == typeof(int))
                    property.SetValue(target, value.GetInt32(), null);
                else
                    property.SetValue(target, value.GetString(), null);
            }
            return target;
        }

        private List<MapItem> MappedItems()
        {
            return m_MapList.FindAll(item => Property(item) != null);
        }

        private PropertyInfo Property(MapItem item)
        {
            return MappingObjectType.GetProperty(item.PropertyName, BindingFlags.Public | BindingFlags.Instance);
        }

        private static string ParamName(MapItem item)
        {
            return "pi_" + item.PropertyName;
        }
    }

    /// <summary>The record-keeping columns every mapped table has (who and when created and last changed).</summary>
    public class RecordKeepingMapper : MapBase
    {
        public RecordKeepingMapper()
        {
            AddMapItem("created_by", "CreatedBy");
            AddMapItem("create_timestamp", "CreateTimestamp");
            AddMapItem("modified_by", "ModifiedBy");
            AddMapItem("modify_timestamp", "ModifyTimestamp");
        }
    }
}
