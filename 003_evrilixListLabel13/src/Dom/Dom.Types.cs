/*
 * Wraps engine DOM handles in typed classes so the rest of the program can work with objects,
 * collection entries and property groups by type. Every wrapper that is built from an existing
 * item takes that item's Parent and Handle, so the new wrapper and the original both address the
 * same DOM node. Collection classes rebuild their list in InitializeList by walking DomItem from
 * index 0 to ItemCount - 1. The table-line and sub-item constructors create a new node by asking
 * the collection for one, and then insert themselves into that collection.
 */
using System;
using System.Collections;
using System.Globalization;

// DOM wrappers the other Dom files name: each wraps a DOM object handle of the engine, and reads
// and writes it through the properties of ListLabelDomItem. A property is named as its wrapper
// member (as in the given wrappers).

namespace evrilix.ListLabel13.Dom
{
    // Handles of DOM elements before anything is loaded (0: no project).
    internal static class DomElement
    {
        /// <summary>
        /// Zero is the handle the project starts with, before any element has been created.
        /// </summary>
        public const int Project = 0;
    }

    public static class ListLabelDomHelper
    {
        /// <summary>
        /// Returns false if either argument is null; otherwise it compares exact runtime types, so
        /// a ListLabelDomObjectText compared with a plain ListLabelDomObjectBase gives false even
        /// though one derives from the other.
        /// </summary>
        public static bool ObjectsAreOfEqualType(object a, object b)
        {
            return a != null && b != null && a.GetType() == b.GetType();
        }

        // The formatter as its base type; the typed views are made from it by their constructors.
        public static ListLabelDomPropertyOutputFormatterBase SafeFormatterCast(ListLabelDomPropertyOutputFormatterBase formatter)
        {
            // Passes the argument back unchanged, so a null formatter comes back as null.
            return formatter;
        }

        /// <summary>
        /// Writes the numeric value of the enum as text, for example 5 becomes "5", using the
        /// invariant culture so the text does not depend on the thread's culture; definition must
        /// not be null.
        /// </summary>
        public static void AdjustChartDefinitionSettings(LlChartType chartType, ListLabelDomPropertyChartDefinition definition)
        {
            definition.SetProperty("ChartType", ((int)chartType).ToString(CultureInfo.InvariantCulture));
        }
    }

    #region Objects

    /// <summary>
    /// Base of all drawable-object wrappers. Besides the shared handle, it keeps a fixed type
    /// string in internalObjectType, which is separate from the ObjectType that is read from the
    /// DOM.
    /// </summary>
    public class ListLabelDomObjectBase : ListLabelDomItem
    {
        internal ListLabelDomObjectBase(string objectType, ListLabelDomItem item) : base(item.Parent, item.Handle)
        {
            // Each subclass passes a constant here, and the constants are not unique: the four
            // Input wrappers all pass "Input", the Html wrapper passes "LLX" and the Rtf wrapper
            // passes "RTFText".
            internalObjectType = objectType;
        }

        /// <summary>
        /// Every get and set goes straight to the DOM "Name" property, with no cached copy, so a
        /// change made through another wrapper on the same handle shows up here at once.
        /// </summary>
        public string Name
        {
            get { return GetProperty("Name"); }
            set { SetProperty("Name", value); }
        }

        /// <summary>
        /// Read from the DOM on each access, so it reflects the engine's view of the object and not
        /// the constant held in internalObjectType.
        /// </summary>
        public string ObjectType { get { return GetProperty("ObjectType"); } }

        public string ObjectTypeLLX { get { return GetProperty("ObjectTypeLLX"); } }
    }

    public class ListLabelDomObjectBarcode : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectBarcode(ListLabelDomItem item) : base("Barcode", item) { }
    }

    public class ListLabelDomObjectChart : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectChart(ListLabelDomItem item) : base("Chart", item) { }
    }

    public class ListLabelDomObjectCrosstab : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectCrosstab(ListLabelDomItem item) : base("Crosstab", item) { }
    }

    public class ListLabelDomObjectDrawing : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectDrawing(ListLabelDomItem item) : base("Drawing", item) { }
    }

    public class ListLabelDomObjectEllipse : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectEllipse(ListLabelDomItem item) : base("Ellipse", item) { }
    }

    public class ListLabelDomObjectHtml : ListLabelDomObjectBase
    {
        /// <summary>
        /// Registered under "LLX" rather than under a name based on its class.
        /// </summary>
        internal ListLabelDomObjectHtml(ListLabelDomItem item) : base("LLX", item) { }
    }

    public class ListLabelDomObjectInputButton : ListLabelDomObjectBase
    {
        /// <summary>
        /// Button, checkbox, combobox and edit wrappers all record "Input", so the fixed type
        /// string alone cannot tell these four apart.
        /// </summary>
        internal ListLabelDomObjectInputButton(ListLabelDomItem item) : base("Input", item) { }
    }

    public class ListLabelDomObjectInputCheckbox : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectInputCheckbox(ListLabelDomItem item) : base("Input", item) { }
    }

    public class ListLabelDomObjectInputCombobox : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectInputCombobox(ListLabelDomItem item) : base("Input", item) { }
    }

    public class ListLabelDomObjectInputEdit : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectInputEdit(ListLabelDomItem item) : base("Input", item) { }
    }

    public class ListLabelDomObjectLine : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectLine(ListLabelDomItem item) : base("Line", item) { }
    }

    public class ListLabelDomObjectRectangle : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectRectangle(ListLabelDomItem item) : base("Rectangle", item) { }
    }

    public class ListLabelDomObjectReportContainer : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectReportContainer(ListLabelDomItem item) : base("ReportContainer", item) { }
    }

    public class ListLabelDomObjectRtf : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectRtf(ListLabelDomItem item) : base("RTFText", item) { }
    }

    public class ListLabelDomObjectTemplate : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectTemplate(ListLabelDomItem item) : base("Template", item) { }
    }

    public class ListLabelDomObjectText : ListLabelDomObjectBase
    {
        internal ListLabelDomObjectText(ListLabelDomItem item) : base("Text", item) { }
    }

    #endregion

    #region Items of collections

    /// <summary>
    /// Collection entries below add no state of their own; they only re-wrap an existing item's
    /// parent and handle.
    /// </summary>
    public class ListLabelDomParagraph : ListLabelDomItem
    {
        internal ListLabelDomParagraph(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomRulerGuide : ListLabelDomItem
    {
        internal ListLabelDomRulerGuide(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    /// <summary>
    /// Name is read and written through the DOM property, the same way as on the object wrappers.
    /// </summary>
    public class ListLabelDomSumVariable : ListLabelDomItem
    {
        internal ListLabelDomSumVariable(ListLabelDomItem item) : base(item.Parent, item.Handle) { }

        public string Name
        {
            get { return GetProperty("Name"); }
            set { SetProperty("Name", value); }
        }
    }

    public class ListLabelDomUserVariable : ListLabelDomItem
    {
        internal ListLabelDomUserVariable(ListLabelDomItem item) : base(item.Parent, item.Handle) { }

        public string Name
        {
            get { return GetProperty("Name"); }
            set { SetProperty("Name", value); }
        }
    }

    // A table line; made in a collection it creates a new DOM line at the index.
    public class ListLabelDomTableLineBase : ListLabelDomItem
    {
        /// <summary>
        /// Creates a new DOM line rather than wrapping an existing one. The steps must run in this
        /// order: NewItem yields the handle, the handle and parent are copied into this wrapper,
        /// and only then is the wrapper inserted into the collection, so the entry already points
        /// at the new line.
        /// </summary>
        protected ListLabelDomTableLineBase(ListLabelDomCollectionBase itemCollection, int index)
        {
            // Table lines pass an empty type string, unlike sub-items, which pass their type name.
            ListLabelDomItem item = itemCollection.NewItem(index, string.Empty);
            domHandle = item.Handle;
            parentComponent = item.Parent;
            ((IList)itemCollection).Insert(index, this);
        }

        internal ListLabelDomTableLineBase(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    // A chart or crosstab in a table; made in a collection it creates a new DOM item of its type.
    public class ListLabelDomSubItemBase : ListLabelDomItem
    {
        /// <summary>
        /// Follows the same create, copy, then insert sequence as a new table line, but passes
        /// subItemType to NewItem and also records it as internalObjectType.
        /// </summary>
        protected ListLabelDomSubItemBase(string subItemType, ListLabelDomCollectionSubItemBases itemCollection, int index)
        {
            ListLabelDomItem item = itemCollection.NewItem(index, subItemType);
            domHandle = item.Handle;
            parentComponent = item.Parent;
            internalObjectType = subItemType;
            ((IList)itemCollection).Insert(index, this);
        }

        /// <summary>
        /// Wraps an existing chart or crosstab item; the caller supplies the type string because
        /// the item itself is not asked for it.
        /// </summary>
        internal ListLabelDomSubItemBase(string subItemType, ListLabelDomItem item) : base(item.Parent, item.Handle)
        {
            internalObjectType = subItemType;
        }
    }

    #endregion

    #region Collections

    /// <summary>
    /// Holds the conditional colours of a chart, with each DOM child wrapped as a
    /// ListLabelDomPropertyChartConditionalColor.
    /// </summary>
    public class ListLabelDomCollectionChartConditionalColors : ListLabelDomCollectionBase
    {
        internal ListLabelDomCollectionChartConditionalColors(ListLabelDomItem item) : base(item) { }

        protected override void InitializeList()
        {
            // Clearing first means that calling this again rebuilds the list instead of appending
            // to it; with an ItemCount of 0 the list ends up empty.
            InnerList.Clear();
            // end is read once before the loop. With an ItemCount of 3, children 0, 1 and 2 are
            // each inserted at their own index, so the order of the list matches the DOM.
            for (int i = 0, end = DomItem.ItemCount; i < end; i++)
                Insert(i, new ListLabelDomPropertyChartConditionalColor(DomItem[i]));
        }

        /// <summary>
        /// Typed insert used by the rebuild above; it goes through List and not through InnerList.
        /// </summary>
        internal void Insert(int index, ListLabelDomPropertyChartConditionalColor color)
        {
            List.Insert(index, color);
        }
    }

    public class ListLabelDomCollectionSubItemBases : ListLabelDomCollectionBase
    {
        internal ListLabelDomCollectionSubItemBases(ListLabelDomItem item) : base(item) { }

        /// <summary>
        /// Stores each child as the plain item returned by the indexer, without wrapping it in a
        /// chart or crosstab type.
        /// </summary>
        protected override void InitializeList()
        {
            InnerList.Clear();
            for (int i = 0, end = DomItem.ItemCount; i < end; i++)
                List.Insert(i, DomItem[i]);
        }
    }

    public class ListLabelDomCollectionTableLinesFooter : ListLabelDomCollectionBase
    {
        internal ListLabelDomCollectionTableLinesFooter(ListLabelDomItem item) : base(item) { }

        /// <summary>
        /// Each footer line is wrapped as a ListLabelDomTableLineFooter, at the same index it has
        /// in the DOM.
        /// </summary>
        protected override void InitializeList()
        {
            InnerList.Clear();
            for (int i = 0, end = DomItem.ItemCount; i < end; i++)
                List.Insert(i, new ListLabelDomTableLineFooter(DomItem[i]));
        }
    }

    public class ListLabelDomCollectionTableLinesGroupFooter : ListLabelDomCollectionBase
    {
        internal ListLabelDomCollectionTableLinesGroupFooter(ListLabelDomItem item) : base(item) { }

        /// <summary>
        /// Same rebuild pattern as above, with the children wrapped as group footer lines.
        /// </summary>
        protected override void InitializeList()
        {
            InnerList.Clear();
            for (int i = 0, end = DomItem.ItemCount; i < end; i++)
                List.Insert(i, new ListLabelDomTableLineGroupFooter(DomItem[i]));
        }
    }

    public class ListLabelDomCollectionTableLinesGroupHeader : ListLabelDomCollectionBase
    {
        internal ListLabelDomCollectionTableLinesGroupHeader(ListLabelDomItem item) : base(item) { }

        /// <summary>
        /// Same rebuild pattern as above, with the children wrapped as group header lines.
        /// </summary>
        protected override void InitializeList()
        {
            InnerList.Clear();
            for (int i = 0, end = DomItem.ItemCount; i < end; i++)
                List.Insert(i, new ListLabelDomTableLineGroupHeader(DomItem[i]));
        }
    }

    // Project level collections: their items are plain DOM items.
    public class ListLabelDomCollectionLayers : ListLabelDomCollectionBase
    {
        internal ListLabelDomCollectionLayers(ListLabelDomItem item) : base(item) { }

        protected override void InitializeList()
        {
            InnerList.Clear();
            for (int i = 0, end = DomItem.ItemCount; i < end; i++)
                List.Insert(i, DomItem[i]);
        }
    }

    public class ListLabelDomCollectionProjectParameters : ListLabelDomCollectionBase
    {
        internal ListLabelDomCollectionProjectParameters(ListLabelDomItem item) : base(item) { }

        protected override void InitializeList()
        {
            InnerList.Clear();
            for (int i = 0, end = DomItem.ItemCount; i < end; i++)
                List.Insert(i, DomItem[i]);
        }
    }

    public class ListLabelDomCollectionTemplates : ListLabelDomCollectionBase
    {
        internal ListLabelDomCollectionTemplates(ListLabelDomItem item) : base(item) { }

        protected override void InitializeList()
        {
            InnerList.Clear();
            for (int i = 0, end = DomItem.ItemCount; i < end; i++)
                List.Insert(i, DomItem[i]);
        }
    }

    #endregion

    #region Properties

    /// <summary>
    /// The property-group wrappers below declare no members, so every read and write goes through
    /// the inherited ListLabelDomItem accessors on the shared handle.
    /// </summary>
    public class ListLabelDomPropertyChartDefinition : ListLabelDomItem
    {
        internal ListLabelDomPropertyChartDefinition(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomPropertyCrosstabDefinition : ListLabelDomItem
    {
        internal ListLabelDomPropertyCrosstabDefinition(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomPropertyDateTimeFormat : ListLabelDomItem
    {
        internal ListLabelDomPropertyDateTimeFormat(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomPropertyFillingChart : ListLabelDomItem
    {
        internal ListLabelDomPropertyFillingChart(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomPropertyFillingExt : ListLabelDomItem
    {
        internal ListLabelDomPropertyFillingExt(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomPropertyFont : ListLabelDomItem
    {
        internal ListLabelDomPropertyFont(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomPropertyFontExt : ListLabelDomItem
    {
        internal ListLabelDomPropertyFontExt(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomPropertyRectangleFrame : ListLabelDomItem
    {
        internal ListLabelDomPropertyRectangleFrame(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomPropertyReservedSpace : ListLabelDomItem
    {
        internal ListLabelDomPropertyReservedSpace(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomPropertyRulerGuides : ListLabelDomItem
    {
        internal ListLabelDomPropertyRulerGuides(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    public class ListLabelDomPropertyShadow : ListLabelDomItem
    {
        internal ListLabelDomPropertyShadow(ListLabelDomItem item) : base(item.Parent, item.Handle) { }
    }

    // An output formatter; the typed views (date/time, degree, percentage) name their properties
    // FormatterType + "." + property.
    public class ListLabelDomPropertyOutputFormatterBase : ListLabelDomItem
    {
        /// <summary>
        /// Stays empty when the formatter is wrapped by the internal constructor; only the
        /// protected constructor sets it.
        /// </summary>
        private string m_FormatterType = string.Empty;

        internal ListLabelDomPropertyOutputFormatterBase(ListLabelDomItem item) : base(item.Parent, item.Handle) { }

        /// <summary>
        /// A typed view shares the handle of the formatter it is made from, so a change made
        /// through the view changes the same DOM node; item must not be null, because its Parent is
        /// read.
        /// </summary>
        protected ListLabelDomPropertyOutputFormatterBase(string formatterType, ListLabelDomPropertyOutputFormatterBase item)
            : base(item.Parent, item.Handle)
        {
            m_FormatterType = formatterType;
        }

        /// <summary>
        /// Read-only for subclasses; the value is fixed once construction is finished.
        /// </summary>
        protected string FormatterType { get { return m_FormatterType; } }
    }

    #endregion
}
