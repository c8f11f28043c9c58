using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Globalization;

// The element collections through which variables and fields reach the engine, and the smaller
// collections the component exposes (designer functions, export options, dictionary, workspace).

namespace evrilix.ListLabel13
{
    /// <summary>
    /// Common part of the variable and field collections. A value is handed to the engine as text
    /// with its type: numbers in invariant format, dates as day numbers (days since 30 Dec 1899,
    /// as ListLabel.DateToJulian counts them), booleans as True/False, anything else as its text.
    /// A name the running project does not use is not defined.
    /// </summary>
    public abstract class ElementCollection : IDisposable
    {
        protected ListLabel m_Parent;

        internal ElementCollection(ListLabel parent)
        {
            m_Parent = parent;
        }

        protected abstract bool IsUsed(string name);
        protected abstract void Define(string name, string contents, LlFieldType fieldType);
        protected abstract void Start();

        public void Clear()
        {
            Start();
        }

        public void Add(string name, string contents, LlFieldType fieldType)
        {
            if (IsUsed(name))
                Define(name, contents, fieldType);
        }

        public void Add(string name, object value)
        {
            Add(name, value, typeof(string));
        }

        // A null value takes its type from dataType.
        private void Add(string name, object value, Type dataType)
        {
            bool isNull = value == null || value == DBNull.Value;
            string contents;
            if (isNull)
                contents = string.Empty;
            else if (value is DateTime)
                contents = ((DateTime)value).ToOADate().ToString(CultureInfo.InvariantCulture);
            else
                contents = Convert.ToString(value, CultureInfo.InvariantCulture);
            Add(name, contents, TypeOf(isNull ? dataType : value.GetType()));
        }

        private static LlFieldType TypeOf(Type t)
        {
            if (t == typeof(DateTime))
                return LlFieldType.Date;
            if (t == typeof(bool))
                return LlFieldType.Boolean;
            if (t == typeof(byte) || t == typeof(short) || t == typeof(int) || t == typeof(long) ||
                t == typeof(float) || t == typeof(double) || t == typeof(decimal))
                return LlFieldType.Numeric;
            return LlFieldType.Text;
        }

        public void AddFromDataRow(DataRow row, AutoDefineElementHandler handler)
        {
            AddFromDataRow(row, string.Empty, handler);
        }

        /// <summary>
        /// Defines every column of the row as prefix.column (prefix + column when the prefix ends
        /// with ':', the column alone without a prefix). A handler sees the column name and may
        /// rename, retype, change or suppress it. A null value takes its type from the column.
        /// </summary>
        public void AddFromDataRow(DataRow row, string prefix, AutoDefineElementHandler handler)
        {
            if (prefix != null && prefix.Length > 0 && !prefix.EndsWith(":"))
                prefix = prefix + ".";

            foreach (DataColumn column in row.Table.Columns)
            {
                string name = column.ColumnName;
                object value = row[column];
                Type dataType = column.DataType;

                if (handler != null)
                {
                    AutoDefineElementEventArgs e = new AutoDefineElementEventArgs(!m_Parent.Core.IsPrinting, name, value, 0);
                    handler(m_Parent, e);
                    if (e.Suppress)
                        continue;
                    if (e.FieldType != LlFieldType.Unknown)
                    {
                        Add(prefix + e.Name, e.Value.ToString(), e.FieldType);
                        continue;
                    }
                    name = e.Name;
                    value = e.Value;
                }
                Add(prefix + name, value, dataType);
            }
        }

        public void Dispose()
        {
            m_Parent = null;
        }
    }

    public class VariableCollection : ElementCollection
    {
        internal VariableCollection(ListLabel parent) : base(parent) { }

        protected override bool IsUsed(string name) { return m_Parent.Core.LlPrintIsVariableUsed(name); }
        protected override void Define(string name, string contents, LlFieldType fieldType) { m_Parent.Core.LlDefineVariableExt(name, contents, fieldType); }
        protected override void Start() { m_Parent.Core.LlDefineVariableStart(); }
    }

    public class FieldCollection : ElementCollection
    {
        internal FieldCollection(ListLabel parent) : base(parent) { }

        protected override bool IsUsed(string name) { return m_Parent.Core.LlPrintIsFieldUsed(name); }
        protected override void Define(string name, string contents, LlFieldType fieldType) { m_Parent.Core.LlDefineFieldExt(name, contents, fieldType); }
        protected override void Start() { m_Parent.Core.LlDefineFieldStart(); }
    }

    public class ChartFieldCollection : IDisposable
    {
        private ListLabel m_Parent;

        internal ChartFieldCollection(ListLabel parent)
        {
            m_Parent = parent;
        }

        public void Clear()
        {
            m_Parent.Core.LlDefineChartFieldStart();
        }

        public void Dispose()
        {
            m_Parent = null;
        }
    }

    public class DesignerFunctionCollection : CollectionBase
    {
        public new DesignerFunctionEnumerator GetEnumerator()
        {
            return new DesignerFunctionEnumerator(this);
        }

        public class DesignerFunctionEnumerator : IEnumerator
        {
            private IEnumerator baseEnumerator;

            public DesignerFunctionEnumerator(DesignerFunctionCollection functions)
            {
                baseEnumerator = ((IEnumerable)functions).GetEnumerator();
            }

            public object Current { get { return baseEnumerator.Current; } }
            public bool MoveNext() { return baseEnumerator.MoveNext(); }
            public void Reset() { baseEnumerator.Reset(); }
        }
    }

    /// <summary>
    /// Export settings as key=value pairs (e.g. "Export.Target", "Export.Path"); a missing key
    /// reads as null.
    /// </summary>
    public class ListLabelExportOptions
    {
        private Dictionary<string, string> m_Options = new Dictionary<string, string>();

        public string this[string key]
        {
            get { string value; return m_Options.TryGetValue(key, out value) ? value : null; }
            set { m_Options[key] = value; }
        }

        public bool Contains(string key) { return m_Options.ContainsKey(key); }
        public ICollection<string> Keys { get { return m_Options.Keys; } }
        public int Count { get { return m_Options.Count; } }
    }

    /// <summary>
    /// Display names of database items (name -> display name, case-insensitive).
    /// </summary>
    public class ListLabelDictionaryItems : StringDictionary
    {
        public string GetItemDisplayName(string name)
        {
            return GetItemDisplayName(name, false);
        }

        /// <summary>
        /// The display name, or the name itself (nameIfMissing) or "" when none is set.
        /// </summary>
        public string GetItemDisplayName(string name, bool nameIfMissing)
        {
            string displayName = this[name];
            if (displayName != null)
                return displayName;
            return nameIfMissing ? name : string.Empty;
        }
    }

    public class ListLabelDictionary
    {
        public readonly ListLabelDictionaryItems Fields = new ListLabelDictionaryItems();
        public readonly ListLabelDictionaryItems Tables = new ListLabelDictionaryItems();
        public readonly ListLabelDictionaryItems Relations = new ListLabelDictionaryItems();
        public readonly ListLabelDictionaryItems SortOrders = new ListLabelDictionaryItems();

        internal ListLabelDictionary(ListLabel parent) { }
    }

    /// <summary>
    /// What the designer prohibits: functions, objects that may not be edited, and actions.
    /// </summary>
    public class ListLabelDesignerWorkspace
    {
        public readonly StringCollection ProhibitedFunctions = new StringCollection();
        public readonly StringCollection ReadOnlyObjects = new StringCollection();
        public readonly List<LlDesignerAction> ProhibitedActions = new List<LlDesignerAction>();

        internal ListLabelDesignerWorkspace(ListLabel parent) { }
    }
}
