// Stand-in for the map control's core, written from the calls in this folder and in 007; not the vendor's code.
// Data binding: rules, wrapped data sources and the helper the designer calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Data;

namespace Dundas.Maps.WinControl
{
    public delegate void DataBindEventHandler(object sender, DataBindEventArgs e);

    /// <summary>A binding rule: which data member feeds which kind of map element.</summary>
    public abstract class DataBindingRuleBase : Component
    {
        private string dataMember = string.Empty;
        internal MapControl owner;

        public string DataMember
        {
            get { return dataMember; }
            set { dataMember = value ?? string.Empty; }
        }

        public void Reset()
        {
            dataMember = string.Empty;
        }

        /// <summary>Clears the member when it is no longer among the source's members.</summary>
        public void UpdateDataMember(StringCollection members)
        {
            if (dataMember.Length > 0 && (members == null || !members.Contains(dataMember)))
            {
                dataMember = string.Empty;
            }
        }

        /// <summary>Nothing in the program reads a rule's field list, so none is kept.</summary>
        public void UpdateDataFields(string member, int nonSelectedFlag, StringCollection fields)
        {
        }

        /// <summary>The data source of the map this rule belongs to.</summary>
        internal object GetDataSource()
        {
            return owner == null ? null : owner.DataSource;
        }
    }

    public class ShapeDataBindingRule : DataBindingRuleBase { }
    public class GroupDataBindingRule : DataBindingRuleBase { }
    public class SymbolDataBindingRule : DataBindingRuleBase { }
    public class PathDataBindingRule : DataBindingRuleBase { }

    public class DataBindingRuleCollection : Collection<DataBindingRuleBase>
    {
        private readonly MapControl owner;
        internal DataBindingRuleCollection(MapControl owner) { this.owner = owner; }
        protected override void InsertItem(int index, DataBindingRuleBase item)
        {
            base.InsertItem(index, item);
            item.owner = owner;
        }
    }

    /// <summary>A data source wrapped for the map.</summary>
    internal abstract class BoundDataSource : IDisposable
    {
        internal string DrillDownMember = string.Empty;
        public virtual void Dispose() { }
    }

    internal class DataSetSource : BoundDataSource
    {
        private readonly DataSet dataSet;
        public DataSetSource(MapCore core, DataSet dataSet) { this.dataSet = dataSet; }
        public DataTableCollection Tables { get { return dataSet.Tables; } }
    }

    /// <summary>Any other object (a DataTable, a DataView, a list) wrapped as one table.</summary>
    internal class ObjectDataSource : BoundDataSource
    {
        private readonly object source;
        private readonly DataTable table;

        public ObjectDataSource(MapCore core, object source)
        {
            this.source = source;
            if (source is DataTable) table = (DataTable)source;
            else if (source is DataView) table = ((DataView)source).Table;
        }

        internal object Source { get { return source; } }
        internal DataTable Table { get { return table; } }

        public void AcceptChanges()
        {
            if (table != null) table.AcceptChanges();
        }
    }

    internal static class DataBindingHelper
    {
        /// <summary>A column of a data member.</summary>
        internal class MemberColumn
        {
            internal string Name;
            internal Type Type;
            internal MemberColumn(string name, Type type) { Name = name; Type = type; }
        }

        /// <summary>True when the object is already a wrapped source.</summary>
        internal static bool IsBoundDataSource(object src)
        {
            return src is BoundDataSource;
        }

        /// <summary>The selected (drill-down) member of a source.</summary>
        internal static string GetDrillDownMember(object src)
        {
            BoundDataSource bs = src as BoundDataSource;
            return bs == null ? string.Empty : bs.DrillDownMember;
        }

        /// <summary>The member names of a source.</summary>
        internal static StringCollection GetDataMembers(object src)
        {
            StringCollection sc = new StringCollection();
            DataSetSource ds = src as DataSetSource;
            if (ds != null)
            {
                foreach (DataTable t in ds.Tables) sc.Add(t.TableName);
                return sc;
            }
            ObjectDataSource os = src as ObjectDataSource;
            if (os != null && os.Table != null) sc.Add(os.Table.TableName);
            else if (src is DataSet) foreach (DataTable t in ((DataSet)src).Tables) sc.Add(t.TableName);
            else if (src is DataTable) sc.Add(((DataTable)src).TableName);
            return sc;
        }

        private static DataTable TableOf(object src, string member)
        {
            DataSetSource ds = src as DataSetSource;
            if (ds != null) return ds.Tables.Contains(member) ? ds.Tables[member] : (ds.Tables.Count > 0 ? ds.Tables[0] : null);
            ObjectDataSource os = src as ObjectDataSource;
            if (os != null) return os.Table;
            if (src is DataSet) { DataSet d = (DataSet)src; return d.Tables.Contains(member) ? d.Tables[member] : null; }
            return src as DataTable;
        }

        /// <summary>The columns of a member.</summary>
        internal static IEnumerable GetMemberColumns(object src, string member, string filter)
        {
            ArrayList list = new ArrayList();
            DataTable t = TableOf(src, member);
            if (t != null)
            {
                foreach (DataColumn c in t.Columns) list.Add(new MemberColumn(c.ColumnName, c.DataType));
                return list;
            }
            ObjectDataSource os = src as ObjectDataSource;
            if (os != null && os.Source != null)
            {
                foreach (PropertyDescriptor pd in System.Windows.Forms.ListBindingHelper.GetListItemProperties(os.Source)) list.Add(new MemberColumn(pd.Name, pd.PropertyType));
            }
            return list;
        }

        /// <summary>Adds empty rows until the table has at least 'rows' rows.</summary>
        internal static void EnsureRowCount(DataTable table, int rows)
        {
            if (table == null) return;
            while (table.Rows.Count < rows) table.Rows.Add(table.NewRow());
        }

        internal static void EnsureRowCount(ObjectDataSource source, int rows)
        {
            if (source != null) EnsureRowCount(source.Table, rows);
        }
    }

    /// <summary>Converter of the designer's DataSource property: offers the data sources of the container.</summary>
    internal class MapPropertyConverter : ReferenceConverter
    {
        public MapPropertyConverter() : base(typeof(IListSource)) { }
    }
}
