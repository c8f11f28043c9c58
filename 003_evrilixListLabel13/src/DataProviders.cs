using System;
using System.Collections;
using System.Data;
using System.Reflection;

// The bound data as the component walks it: a source yields records, a record yields items
// (column name and value). Sources: DataSet / DataViewManager (the DataMember table, else the
// first table), DataTable, DataView, and any IDataReader (read forward once).

namespace evrilix.ListLabel13
{
    public class LlDataSource : IEnumerable
    {
        private DataView m_View;
        private DataRow[] m_Rows;
        private DataTable m_Table;
        private IDataReader m_Reader;

        public LlDataSource(object dataSource, string dataMember)
        {
            DataViewManager manager = dataSource as DataViewManager;
            DataSet dataSet = manager != null ? manager.DataSet : dataSource as DataSet;
            if (dataSet != null)
            {
                DataTable table = (dataMember == null || dataMember.Length == 0) ? dataSet.Tables[0] : dataSet.Tables[dataMember];
                if (table == null)
                    LLException.CheckReturn(-55);
                dataSource = manager != null ? manager.CreateDataView(table) : table.DefaultView;
            }
            if (dataSource is DataTable)
                dataSource = ((DataTable)dataSource).DefaultView;

            m_View = dataSource as DataView;
            m_Reader = dataSource as IDataReader;
            if (m_View != null)
                m_Table = m_View.Table;
            else if (m_Reader == null)
                throw new LL_NoData_Exception("Data source type not supported: " + dataSource.GetType().FullName);
        }

        internal LlDataSource(DataTable table, DataRow[] rows)
        {
            m_Table = table;
            m_Rows = rows;
        }

        internal DataTable Table { get { return m_Table; } }
        internal IDataReader Reader { get { return m_Reader; } }

        internal int RowCount { get { return m_View != null ? m_View.Count : m_Rows.Length; } }

        internal DataRow Row(int index)
        {
            return m_View != null ? m_View[index].Row : m_Rows[index];
        }

        public IEnumerator GetEnumerator()
        {
            return new LlDataSourceEnumerator(this);
        }
    }

    public class LlDataSourceEnumerator : IEnumerator
    {
        private LlDataSource m_Source;
        private int m_Index = -1;
        private LlDataRecord m_ReaderRecord;

        internal LlDataSourceEnumerator(LlDataSource source)
        {
            m_Source = source;
        }

        public bool MoveNext()
        {
            IDataReader reader = m_Source.Reader;
            if (reader == null)
                return ++m_Index < m_Source.RowCount;

            m_ReaderRecord = null;
            if (!reader.Read())
                return false;
            m_ReaderRecord = new LlDataRecord(reader, true);
            return true;
        }

        private bool OnRow
        {
            get { return m_Source.Reader == null && m_Index >= 0 && m_Index < m_Source.RowCount; }
        }

        /// <summary>
        /// The current record; without one (no row, or after the last), a record of the columns
        /// with no values, so that a designer still sees the structure.
        /// </summary>
        public object Current
        {
            get
            {
                if (m_Source.Reader != null)
                    return m_ReaderRecord ?? new LlDataRecord(m_Source.Reader, false);
                return new LlDataRecord(OnRow ? m_Source.Row(m_Index) : m_Source.Table.NewRow());
            }
        }

        /// <summary>
        /// The current DataRow (null for a data reader); in design mode without a current row an
        /// empty row of the table.
        /// </summary>
        public DataRow GetCurrentRow(bool isDesignMode)
        {
            if (m_Source.Reader != null)
                return null;
            if (OnRow)
                return m_Source.Row(m_Index);
            return isDesignMode ? m_Source.Table.NewRow() : null;
        }

        public void Reset()
        {
            if (m_Source.Reader != null)
                throw new NotSupportedException("A data reader can only be read once.");
            m_Index = -1;
        }
    }

    public class LlDataRecord : IEnumerable
    {
        private ArrayList m_Items = new ArrayList();
        private DataRow m_Row;
        private string m_Prefix = string.Empty;

        internal LlDataRecord(DataRow row)
        {
            m_Row = row;
            if (row.Table.TableName.Length > 0)
                m_Prefix = row.Table.TableName + ".";
            foreach (DataColumn column in row.Table.Columns)
                m_Items.Add(new LlDataItem(column.ColumnName, row[column]));
        }

        // A reader record holds the values of the current row (withValues) or only the names.
        internal LlDataRecord(IDataReader reader, bool withValues)
        {
            for (int i = 0; i < reader.FieldCount; i++)
                m_Items.Add(new LlDataItem(reader.GetName(i), withValues ? reader.GetValue(i) : DBNull.Value));
        }

        /// <summary>
        /// Table name and "." for a table row, empty for a reader.
        /// </summary>
        public string Prefix { get { return m_Prefix; } }

        /// <summary>
        /// The rows this row refers to through the table's parent relations, or null.
        /// </summary>
        public LlDataSource GetParentRows()
        {
            if (m_Row == null || m_Row.Table.ParentRelations.Count == 0 || m_Row.RowState == DataRowState.Detached)
                return null;
            ArrayList rows = new ArrayList();
            foreach (DataRelation relation in m_Row.Table.ParentRelations)
            {
                DataRow parent = m_Row.GetParentRow(relation);
                if (parent != null)
                    rows.Add(parent);
            }
            return new LlDataSource(m_Row.Table.ParentRelations[0].ParentTable, (DataRow[])rows.ToArray(typeof(DataRow)));
        }

        /// <summary>
        /// The rows of the child tables that refer to this row, or null when the table has none.
        /// </summary>
        public LlDataSource GetChildRows()
        {
            if (m_Row == null || m_Row.Table.ChildRelations.Count == 0 || m_Row.RowState == DataRowState.Detached)
                return null;
            ArrayList rows = new ArrayList();
            foreach (DataRelation relation in m_Row.Table.ChildRelations)
                rows.AddRange(m_Row.GetChildRows(relation));
            return new LlDataSource(m_Row.Table.ChildRelations[0].ChildTable, (DataRow[])rows.ToArray(typeof(DataRow)));
        }

        public IEnumerator GetEnumerator()
        {
            return m_Items.GetEnumerator();
        }
    }

    public class LlDataItem
    {
        private string m_Name;
        private object m_Value;

        internal LlDataItem(string name, object value)
        {
            m_Name = name;
            m_Value = value;
        }

        public string Name { get { return m_Name; } }
        public object Value { get { return m_Value; } }
    }

    public class GenericListHelper
    {
        /// <summary>
        /// A DataSet with one table (named dataMember, else after the item type) that has a column
        /// per readable public property of itemType and a row per item of the list.
        /// </summary>
        public DataSet ReturnDatasetFromEnumInterface(IEnumerable list, Type itemType, string dataMember)
        {
            DataSet dataSet = new DataSet();
            DataTable table = dataSet.Tables.Add((dataMember == null || dataMember.Length == 0) ? itemType.Name : dataMember);
            ArrayList properties = new ArrayList();
            foreach (PropertyInfo property in itemType.GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!property.CanRead || property.GetIndexParameters().Length > 0)
                    continue;
                properties.Add(property);
                table.Columns.Add(property.Name, Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType);
            }
            foreach (object item in list)
            {
                DataRow row = table.NewRow();
                foreach (PropertyInfo property in properties)
                    row[property.Name] = property.GetValue(item, null) ?? DBNull.Value;
                table.Rows.Add(row);
            }
            return dataSet;
        }
    }
}
