// Stand-in for the data binding of Infragistics' grid (Infragistics.Win.UltraWinGrid): a grid's
// DataSource (a DataTable, DataView, DataSet with its DataMember, or any list) is read into bands
// of columns, rows and child bands. A DataTable band takes its columns from the table and its child
// bands from the table's child relations; any other list takes them from its item properties.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>How one band reads its rows and their values.</summary>
    internal abstract class BandBinding
    {
        public abstract string Key { get; }
        public abstract IList<string> ColumnKeys { get; }
        public abstract Type ColumnType(string key);
        /// <summary>The rows of the band: for the top band parentItem is null.</summary>
        public abstract IEnumerable<object> Items(object parentItem);
        public abstract object GetValue(object item, string key);
        public abstract void SetValue(object item, string key, object value);
        public abstract IList<BandBinding> Children { get; }
        /// <summary>Adds an item to the band's data (under parentItem for a child band) and returns it.</summary>
        public abstract object AddNew(object parentItem);
        /// <summary>Removes an item from the band's data.</summary>
        public abstract void Remove(object item, object parentItem);
        /// <summary>The object that identifies a row across rebuilds.</summary>
        public virtual object Identity(object item) => item;

        public static BandBinding Create(object dataSource, string dataMember)
        {
            if (dataSource == null) return null;
            switch (dataSource)
            {
                case DataSet ds:
                    if (ds.Tables.Count == 0) return null;
                    if (string.IsNullOrEmpty(dataMember)) return new TableBinding(ds.Tables[0], null, null);
                    if (ds.Tables.Contains(dataMember)) return new TableBinding(ds.Tables[dataMember], null, null);
                    break;
                case DataTable dt:
                    return new TableBinding(dt, null, null);
                case DataView dv:
                    return new TableBinding(dv.Table, null, dv);
            }
            var list = ListBindingHelper.GetList(dataSource, dataMember) as IList;
            if (list is DataView view) return new TableBinding(view.Table, null, view);
            return list == null ? null : new ListBinding(list, null, ListBindingHelper.GetListItemProperties(list), "List");
        }
    }

    /// <summary>A band over a DataTable: its rows in the table's order (or the view's, when sorted or filtered).</summary>
    internal sealed class TableBinding : BandBinding
    {
        private readonly DataTable table;
        private readonly DataRelation relation;
        private readonly DataView view;
        private List<BandBinding> children;

        public TableBinding(DataTable table, DataRelation relation, DataView view)
        {
            this.table = table; this.relation = relation; this.view = view;
        }

        public DataTable Table => table;
        public override string Key => relation != null ? relation.RelationName : table.TableName;
        public override IList<string> ColumnKeys => table.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToList();
        public override Type ColumnType(string key) => table.Columns.Contains(key) ? table.Columns[key].DataType : typeof(object);

        public override IEnumerable<object> Items(object parentItem)
        {
            if (relation != null)
            {
                var parent = parentItem as DataRow;
                if (parent == null || parent.RowState == DataRowState.Deleted || parent.RowState == DataRowState.Detached) return Enumerable.Empty<object>();
                return parent.GetChildRows(relation).Where(r => r.RowState != DataRowState.Deleted).Cast<object>().ToList();
            }
            if (view != null && (!string.IsNullOrEmpty(view.Sort) || !string.IsNullOrEmpty(view.RowFilter)))
                return view.Cast<DataRowView>().Select(v => (object)v.Row).ToList();
            return table.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted && r.RowState != DataRowState.Detached).Cast<object>().ToList();
        }

        public override object GetValue(object item, string key)
        {
            var row = (DataRow)item;
            return row.Table.Columns.Contains(key) ? row[key] : null;
        }

        public override void SetValue(object item, string key, object value)
        {
            var row = (DataRow)item;
            row[key] = value ?? DBNull.Value;
        }

        public override object AddNew(object parentItem)
        {
            var row = table.NewRow();
            if (relation != null && parentItem is DataRow parent)
                for (int i = 0; i < relation.ChildColumns.Length; i++) row[relation.ChildColumns[i]] = parent[relation.ParentColumns[i]];
            table.Rows.Add(row);
            return row;
        }

        public override void Remove(object item, object parentItem) { ((DataRow)item).Delete(); }

        public override IList<BandBinding> Children
        {
            get
            {
                var rels = table.ChildRelations.Cast<DataRelation>().ToList();
                if (children == null || children.Count != rels.Count)
                    children = rels.Select(r => (BandBinding)new TableBinding(r.ChildTable, r, null)).ToList();
                return children;
            }
        }
    }

    /// <summary>A band over any list, through its item properties; list-valued properties are child bands.</summary>
    internal sealed class ListBinding : BandBinding
    {
        private readonly IList list;
        private readonly PropertyDescriptor childProperty;
        private readonly PropertyDescriptorCollection props;
        private readonly string key;
        private List<BandBinding> children;

        public ListBinding(IList list, PropertyDescriptor childProperty, PropertyDescriptorCollection props, string key)
        {
            this.list = list; this.childProperty = childProperty; this.props = props; this.key = key;
        }

        public IList List => list;
        private static bool IsList(PropertyDescriptor pd) => typeof(IList).IsAssignableFrom(pd.PropertyType) && pd.PropertyType != typeof(string) && !pd.PropertyType.IsArray;
        public override string Key => key;
        public override IList<string> ColumnKeys => props.Cast<PropertyDescriptor>().Where(p => !IsList(p)).Select(p => p.Name).ToList();
        public override Type ColumnType(string k) => props.Find(k, true)?.PropertyType ?? typeof(object);

        public override IEnumerable<object> Items(object parentItem)
        {
            var source = childProperty == null ? list : childProperty.GetValue(parentItem) as IList;
            return source == null ? Enumerable.Empty<object>() : source.Cast<object>().ToList();
        }

        public override object GetValue(object item, string k) => props.Find(k, true)?.GetValue(item);
        public override void SetValue(object item, string k, object value) => props.Find(k, true)?.SetValue(item, value);

        private IList Source(object parentItem) => childProperty == null ? list : childProperty.GetValue(parentItem) as IList;

        public override object AddNew(object parentItem)
        {
            var source = Source(parentItem);
            if (source is IBindingList bl && bl.AllowNew) { var item = bl.AddNew(); (item as IEditableObject)?.EndEdit(); return item; }
            var type = source.GetType().IsGenericType ? source.GetType().GetGenericArguments()[0] : typeof(object);
            var created = Activator.CreateInstance(type);
            source.Add(created);
            return created;
        }

        public override void Remove(object item, object parentItem) { Source(parentItem)?.Remove(item); }

        public override IList<BandBinding> Children
        {
            get
            {
                if (children == null)
                    children = props.Cast<PropertyDescriptor>().Where(IsList)
                        // The item type's own properties (Mono's ListBindingHelper, given a Type, answers with System.Type's).
                        .Select(p => (BandBinding)new ListBinding(null, p, TypeDescriptor.GetProperties(p.PropertyType.IsGenericType ? p.PropertyType.GetGenericArguments()[0] : typeof(object)), p.Name)).ToList();
                return children;
            }
        }
    }
}
