using System;

namespace evrilix.ListLabel13.Dom
{
    /// <summary>
    /// ListLabel DOM class containing access to a single group header line of a table.
    /// <para>An instance of this object is returned when you use <see cref="ListLabelDomCollectionTableLines.AddGroupHeader()"/> (or its overloads).</para>
    /// <para>You can also use <see cref="ListLabelDomCollectionTableLines.FindByName(string)"/> to access group header lines in the collection of table lines.</para>
    /// </summary>
    /// <example>
    /// This example shows the usage of the group header line class throuch <see cref="ListLabelDomCollectionTableLines.AddGroupHeader()"/>:
    /// <code>
    /// ListLabelDomTableLineGroupHeader newHeader = this.ListLabelDom.Tables.ItemMain.LinesGroupHeaders.AddGroupHeader();
    /// </code>
    /// </example>
    public class ListLabelDomTableLineGroupHeader : ListLabelDomTableLineBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomTableLineGroupHeader"/> class.
        /// </summary>
        /// <param name="itemCollection">The item collection that will contain the group header.</param>
        public ListLabelDomTableLineGroupHeader(ListLabelDomCollectionTableLinesGroupHeader itemCollection)
            : this(itemCollection, itemCollection.Count)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomTableLineGroupHeader"/> class.
        /// </summary>
        /// <param name="itemCollection">The item collection that will contain the group header.</param>
        /// <param name="index">The index describing the position of the new group header item.</param>
        public ListLabelDomTableLineGroupHeader(ListLabelDomCollectionTableLinesGroupHeader itemCollection, int index)
            : base(itemCollection, index)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomTableLineGroupHeader"/> class. This is an internal constructor.
        /// </summary>
        /// <param name="item">The item.</param>
        internal ListLabelDomTableLineGroupHeader(ListLabelDomItem item)
            : base(item)
        { }

        /// <summary>
        /// Gets or sets the expression denoting when to break into this group.
        /// </summary>
        /// <value>The expression denoting when to break into this group.</value>
        public string GroupBy
        {
            get
            {
                // The value is passed through to the underlying DOM property unchanged; no parsing
                // or validation of the expression happens here.
                return GetProperty("GroupBy");
            }
            set
            {
                // Any string is accepted, including an empty one; whether an empty GroupBy is
                // meaningful is left to the report engine.
                SetProperty("GroupBy", value);
            }
        }

        /// <summary>
        /// Gets or sets a delimited list of expressions to be evaluated to calculate the group's summary.
        /// <para>To display the result you may position a 'sum' subitem with <c>EXPR_VALUE</c> = <c>GROUPSUM(counter)</c> into this region, where <c>counter</c> is the index of the particular expression in the list.</para>
        /// </summary>
        /// <value>A delimited list of expressions to be evaluated to calculate the group's summary.</value>
        public string GroupSums
        {
            get
            {
                // The list is returned exactly as stored, so callers must split it themselves by
                // whatever delimiter the engine uses.
                return GetProperty("GroupSums");
            }
            set
            {
                // The position of each expression in this list is the counter used by GROUPSUM, so
                // reordering entries changes which sum every existing GROUPSUM field shows.
                SetProperty("GroupSums", value);
            }
        }

        /// <summary>
        /// Gets or sets a boolean expression that determines if the group should begin on a new page.
        /// </summary>
        /// <value>A bolean expression that determines if the group should begin on a new page.</value>
        public string BreakBefore
        {
            get
            {
                // This is an expression string, not a bool, so it can depend on data at print
                // time.
                return GetProperty("BreakBefore");
            }
            set
            {
                // The value is stored verbatim as an expression; passing "True" or "False" works
                // only because the engine evaluates it.
                SetProperty("BreakBefore", value);
            }
        }

        /// <summary>
        /// Gets or sets a boolean expression that determines if the group header should repeat every time a group is split over pages.
        /// <para>If the expression is true (or no expression is present), the group header remains as the top line of the group on each page.</para>
        /// <para>If the expression is false, the header does not appear on succeeding pages.</para>
        /// </summary>
        /// <value>A boolean expression that determines if the group header should repeat every time a group is split over pages.</value>
        public string RepeatAsHeader
        {
            get
            {
                // An empty result means no expression is present, which the summary above treats
                // the same as true.
                return GetProperty("RepeatAsHeader");
            }
            set
            {
                // Setting an empty string restores the repeating behaviour, because a missing
                // expression counts as true.
                SetProperty("RepeatAsHeader", value);
            }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to a single group footer line of a table.
    /// <para>An instance of this object is returned when you use <see cref="ListLabelDomCollectionTableLines.AddGroupFooter()"/> (or its overloads).</para>
    /// <para>You can also use <see cref="ListLabelDomCollectionTableLines.FindByName(string)"/> to access group header lines in the collection of table lines.</para>
    /// </summary>
    public class ListLabelDomTableLineGroupFooter : ListLabelDomTableLineBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomTableLineGroupFooter"/> class.
        /// </summary>
        /// <param name="itemCollection">The item collection that will contain the group footer.</param>
        public ListLabelDomTableLineGroupFooter(ListLabelDomCollectionTableLinesGroupFooter itemCollection)
            : this(itemCollection, itemCollection.Count)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomTableLineGroupFooter"/> class.
        /// </summary>
        /// <param name="itemCollection">The item collection that will contain the group footer.</param>
        /// <param name="index">The index describing the position of the new group footer item.</param>
        public ListLabelDomTableLineGroupFooter(ListLabelDomCollectionTableLinesGroupFooter itemCollection, int index)
            : base(itemCollection, index)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomTableLineGroupFooter"/> class. This is an internal constructor.
        /// </summary>
        /// <param name="item">The item.</param>
        internal ListLabelDomTableLineGroupFooter(ListLabelDomItem item)
            : base(item)
        { }

        /// <summary>
        /// <para>For group footers: <c>GROUPBY</c> is the expression or subexpression common for all rows of the group.</para>
        /// <para>If this property is present and non-empty, it introduces the ID of the group. This can be used by group headers and subitems (via <c>GROUPBY</c> (if present) or <c>ITEM_ID</c> (otherwise)) to identify the correct group to use for summaries and similar.</para>
        /// </summary>
        /// <value>An expression or subexpression common for all rows of the group.</value>
        public string GroupBy
        {
            get
            {
                // Footers use the same "GroupBy" property name as headers, so a header and a
                // footer can be matched through this value.
                return GetProperty("GroupBy");
            }
            set
            {
                // A non-empty value here becomes the group's ID for headers and subitems; changing
                // it can detach the summaries that refer to it.
                SetProperty("GroupBy", value);
            }
        }

        /// <summary>
        /// <para>For group footers: <c>GROUPSUMS</c> is a delimited list of expressions that are summarized for that group only.</para>
        /// </summary>
        /// <value>A delimited <c>string</c> list of expressions.</value>
        public string GroupSums
        {
            get
            {
                // Read and written under the same property name as the header's GroupSums, but it
                // is summarized for this footer's group only.
                return GetProperty("GroupSums");
            }
            set
            {
                // The value is stored verbatim with no delimiter checking.
                SetProperty("GroupSums", value);
            }
        }

        /// <summary>
        /// Gets or sets a boolean expression (<c>not empty</c> = <c>true</c>). 
        /// <para>For group footers (or report footers in case of ungrouped tables): <c>TRIGGERNEWPAGE</c> forces a newpage after printing the footer (unless an outer footer or a header is also supposed to do so). Note that <c>TRIGGERNEWPAGE</c> does not apply to subgroup footers.</para>
        /// </summary>
        /// <value>A boolean expression.</value>
        public string TriggerNewPage
        {
            get
            {
                // The summary notes that any non-empty expression counts as true.
                return GetProperty("TriggerNewPage");
            }
            set
            {
                // The summary notes that this setting has no effect on subgroup footers.
                SetProperty("TriggerNewPage", value);
            }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to a single group footer line of a table.
    /// </summary>
    /// <suppressdoc/>
    public class ListLabelDomTableLineFooter : ListLabelDomTableLineBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomTableLineFooter"/> class.
        /// </summary>
        /// <param name="itemCollection">The item collection that will contain the group footer.</param>
        public ListLabelDomTableLineFooter(ListLabelDomCollectionTableLinesFooter itemCollection)
            : this(itemCollection, itemCollection.Count)
        { }   
     
        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomTableLineFooter"/> class.
        /// </summary>
        /// <param name="itemCollection">The item collection that will contain the group footer.</param>
        /// <param name="index">The index describing the position of the new group footer item.</param>
        public ListLabelDomTableLineFooter(ListLabelDomCollectionTableLinesFooter itemCollection, int index)
            : base(itemCollection, index)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomTableLineFooter"/> class. This is an internal constructor.
        /// </summary>
        /// <param name="item">The item.</param>
        internal ListLabelDomTableLineFooter(ListLabelDomItem item)
            : base(item)
        { }
    }

    /// <summary>
    /// ListLabel DOM class containing access to a single crosstab subitem.
    /// </summary>
    /// <example>
    /// You can create a new crosstab subitem using <see cref="ListLabelDomCollectionSubItemBases.NewCrosstabSubItem()"/> or <see cref="ListLabelDomCollectionSubItemBases.EnsureCrosstabSubItem()"/>
    /// <code>
    /// ListLabelDomSubItemCrosstab crosstab = this.ListLabelDom.Tables.ItemMain.SubItems.NewCrosstabSubItem();
    /// </code>
    /// </example>
    public class ListLabelDomSubItemCrosstab : ListLabelDomSubItemBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomSubItemCrosstab"/> class.
        /// </summary>
        /// <param name="itemCollection">The item collection.</param>
        public ListLabelDomSubItemCrosstab(ListLabelDomCollectionSubItemBases itemCollection)
            : this(itemCollection, itemCollection.Count)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomSubItemCrosstab"/> class.
        /// </summary>
        /// <param name="itemCollection">The item collection.</param>
        /// <param name="index">The index.</param>
        public ListLabelDomSubItemCrosstab(ListLabelDomCollectionSubItemBases itemCollection, int index)
            : base("Crosstab", itemCollection, index)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomSubItemCrosstab"/> class.
        /// </summary>
        /// <param name="item">The item.</param>
        internal ListLabelDomSubItemCrosstab(ListLabelDomItem item)
            : base("Crosstab", item)
        { }

        /// <summary>
        /// <para>Gets the definition of the crosstab's layout in terms of row and column fields, and the content of the central matrix.</para>
        /// <para>For further information, please refer to the <see cref="ListLabelDomPropertyCrosstabDefinition">documentation of the <em>definition type</em></see>.</para>
        /// </summary>
        /// <value>The crosstab definition.</value>
        public ListLabelDomPropertyCrosstabDefinition Definition
        {
            get
            {
                // A new wrapper is created on every access around the object handle, so two reads
                // give distinct wrapper instances over the same underlying definition.
                return new ListLabelDomPropertyCrosstabDefinition(GetObject("Definition"));
            }
        }
    
        /// <summary>
        /// Gets or sets the table path for the table to show in the crosstab. Recognized values are "MainTable", "Table 1" etc. or "Label" or "Card" for a <see cref="ProjectType">project</see> other than <see cref="LL_PROJECT.LIST">list</see>.
        /// </summary>
        /// <value>The table path for the table to show in the crosstab.</value>
        public string SourceTablePath
        {
            // This returns only the stored path; TableID is not read back from here.
            get { return GetProperty("SourceTablePath"); }
            set
            {
                // The path has to be stored before TableID is derived, so the two properties stay
                // consistent with each other.
                SetProperty("SourceTablePath", value);

                // TableID is the part before the first dot, e.g. "Table 1.03" gives "Table 1"; a
                // path with no dot is used whole. A null value throws here after SourceTablePath
                // has already been set.
                if (value.IndexOf('.') != -1)
                    SetProperty("TableID", value.Substring(0, value.IndexOf('.')));
                else
                    SetProperty("TableID", value);
            }
        }

        /// <summary>
        /// Gets the border distance.
        /// </summary>
        /// <value>The border distance.</value>
        public ListLabelDomPropertyReservedSpace BorderDistance
        {
            // A fresh wrapper is created on every access.
            get { return new ListLabelDomPropertyReservedSpace(GetObject("BorderDistance")); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to a single chart subitem.
    /// </summary>
    /// <example>
    /// You can create a new chart using <see cref="ListLabelDomCollectionSubItemBases.NewChartSubItem(evrilix.ListLabel13.Dom.LlChartType)"/> or <see cref="ListLabelDomCollectionSubItemBases.EnsureChartSubItem(evrilix.ListLabel13.Dom.LlChartType)"/>:
    /// <code>
    /// ListLabelDomSubItemChart chart = this.ListLabelDom.Tables.ItemMain.SubItems.NewChartSubItem(LlChartType.Bar);
    /// </code>
    /// You may access the chart definition and modify its content. See the documentation about <see cref="ListLabelDomPropertyChartDefinition">chart definitions</see> for more information.
    /// </example>
    public class ListLabelDomSubItemChart : ListLabelDomSubItemBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomSubItemChart"/> class.
        /// </summary>
        /// <param name="chartType">Type of the chart.</param>
        /// <param name="itemCollection">The item collection</param>
        public ListLabelDomSubItemChart(LlChartType chartType, ListLabelDomCollectionSubItemBases itemCollection)
            : this (chartType, itemCollection, itemCollection.Count)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomSubItemChart"/> class.
        /// </summary>
        /// <param name="chartType">Type of the chart.</param>
        /// <param name="itemCollection">The item collection.</param>
        /// <param name="index">The index.</param>
        public ListLabelDomSubItemChart(LlChartType chartType, ListLabelDomCollectionSubItemBases itemCollection, int index)
            : base("Chart", itemCollection, index)
        {
            // Runs after the base constructor has created the "Chart" item, because Definition
            // needs the item to exist before it can be adjusted to the chosen chart type.
            ListLabelDomHelper.AdjustChartDefinitionSettings(chartType, Definition);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ListLabelDomSubItemChart"/> class.
        /// </summary>
        /// <param name="item">The item.</param>
        internal ListLabelDomSubItemChart(ListLabelDomItem item)
            : base("Chart", item)
        { }

        /// <summary>
        /// Gets the definition of the chart's shape and general appearance.
        /// <para>For further information, please refer to the <see cref="ListLabelDomPropertyChartDefinition">documentation of the <em>definition type</em></see>.</para>
        /// </summary>
        /// <value>The chart definition.</value>
        public ListLabelDomPropertyChartDefinition Definition
        {
            get
            {
                // A new wrapper is created on every read, so settings adjusted through one
                // instance are visible through any other.
                return new ListLabelDomPropertyChartDefinition(GetObject("Definition"));
            }
        }

        /// <summary>
        /// Gets the border distance.
        /// </summary>
        /// <value>The border distance.</value>
        public ListLabelDomPropertyReservedSpace BorderDistance
        {
            // A fresh wrapper is created on every access, as in the crosstab.
            get { return new ListLabelDomPropertyReservedSpace(GetObject("BorderDistance")); }
        }

        /// <summary>
        /// DOM property, added for completeness sake (not available in all versions of the List &amp; Label control).
        /// </summary>
        public string ReserveSpaceForSubtitle
        {
            get
            {
                try
                {
                    // Some versions of the control do not have this property, so an
                    // unknown-property error is treated as an empty value rather than a failure.
                    return GetProperty("ReserveSpaceForSubtitle");
                }
                catch (LL_UnknownProperty_Exception)
                {
                    // An empty string here cannot be told apart from a property that exists but is
                    // empty.
                    return String.Empty;
                }
            }
            set
            {
                try
                {
                    // Writes are silently dropped when the property is unknown, so a caller cannot
                    // tell whether the value was stored.
                    SetProperty("ReserveSpaceForSubtitle", value);
                }
                catch (LL_UnknownProperty_Exception)
                { }
            }
        }

        /// <summary>
        /// <para>Gets or sets the table path for the table to show in the chart. Recognized values are "MainTable", "Table 1" etc. or "Label" or "Card" for <see cref="ProjectType">project</see> other than <see cref="LL_PROJECT.LIST">list</see>.</para>
        /// </summary>
        /// <value>The table path for the table to show in the chart.</value>
        public string SourceTablePath
        {
            get 
            {
                try
                {
                    // Unlike the crosstab, the chart tolerates versions without this property.
                    return GetProperty("SourceTablePath");
                }
                catch (LL_UnknownProperty_Exception)
                {
                    // An unknown property reads back as empty rather than throwing.
                    return String.Empty;
                }
            }
            set 
            { 
                try
                {
                    // TableID is derived only after the path has been written; if the path is
                    // unknown, the exception skips the TableID update as well.
                    SetProperty("SourceTablePath", value);

                    // Same rule as the crosstab: the text before the first dot is the TableID,
                    // e.g. "Table 1.03" gives "Table 1".
                    if (value.IndexOf('.') != -1)
                        SetProperty("TableID", value.Substring(0, value.IndexOf('.')));
                    else
                        SetProperty("TableID", value);
                }
                catch (LL_UnknownProperty_Exception)
                { }
            }
        }

        /// <summary>
        /// Gets or sets the sortorder of the source table. Eg. "Table 1.03" to sort the source by the third <see cref="ListLabelDomIndexOrder">sort order</see> of Table 1.
        /// </summary>
        /// <value>The sortorder of the source table.</value>
        public string SortOrderId
        {
            get
            {
                try
                {
                    // The DOM name is "SortOrderID", with an uppercase ID, unlike the C# property
                    // name.
                    return GetProperty("SortOrderID");
                }
                catch (LL_UnknownProperty_Exception)
                {
                    // An unknown property reads back as empty.
                    return String.Empty;
                }
            }
            set
            { 
                try
                {
                    // The write is silently ignored when the property is unknown.
                    SetProperty("SortOrderID", value); 
                }
                catch (LL_UnknownProperty_Exception)
                { }
            }
        }

        /// <summary>
        /// Gets or sets the height of the chart (an expression).
        /// </summary>
        /// <value>The height of the chart.</value>
        public string Height
        {
            get
            {
                // Unlike the properties above, Height is not guarded, so an unknown-property error
                // reaches the caller.
                return GetProperty("Height");
            }
            set
            {
                SetProperty("Height", value);
            }
        }
    }
}
