namespace evrilix.ListLabel13.Dom
{
    /// <summary>
    /// ListLabel DOM class containing access to the representation code settings, which are a sequence of special characters that are embedded into the result expression.
    /// </summary>
    public class ListLabelDomPropertyRepresentationCodes : ListLabelDomItem
    {
        internal ListLabelDomPropertyRepresentationCodes(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Gets or sets the conditional section end.
        /// </summary>
        public string CondEnd
        {
            get { return GetProperty("CondEnd"); }
            set { SetProperty("CondEnd", value); }
        }

        /// <summary>
        /// Gets or sets the conditional section separator.
        /// </summary>
        public string CondSep
        {
            get { return GetProperty("CondSep"); }
            set { SetProperty("CondSep", value); }
        }

        /// <summary>
        /// Gets or sets the conditional section start.
        /// </summary>
        public string CondStart
        {
            get { return GetProperty("CondStart"); }
            set { SetProperty("CondStart", value); }
        }

        /// <summary>
        /// Gets or sets the expression section separator.
        /// </summary>
        public string ExprSep
        {
            get { return GetProperty("ExprSep"); }
            set { SetProperty("ExprSep", value); }
        }

        /// <summary>
        /// Gets or sets the lock character.
        /// </summary>
        public string LockNextChar
        {
            get { return GetProperty("LockNextChar"); }
            set { SetProperty("LockNextChar", value); }
        }

        /// <summary>
        /// Gets or sets the phantom space.
        /// </summary>
        public string PhantomSpace
        {
            get { return GetProperty("PhantomSpace"); }
            set { SetProperty("PhantomSpace", value); }
        }

        /// <summary>
        /// Gets or sets the return ("carriage return") character.
        /// </summary>
        public string Ret
        {
            get { return GetProperty("Ret"); }
            set { SetProperty("Ret", value); }
        }

        /// <summary>
        /// Gets or sets the tabulator character.
        /// </summary>
        public string Tab
        {
            get { return GetProperty("Tab"); }
            set { SetProperty("Tab", value); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the default value quotes (see also the expression engine).
    /// </summary>
    public class ListLabelDomPropertyTextQuoteCodes : ListLabelDomItem
    {
        internal ListLabelDomPropertyTextQuoteCodes(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Gets or sets the quote at the end of a default value.
        /// </summary>
        public string End
        {
            get { return GetProperty("End"); }
            set { SetProperty("End", value); }
        }

        /// <summary>
        /// Gets or sets the quote at the beginning of a default value.
        /// </summary>
        public string Start
        {
            get { return GetProperty("Start"); }
            set { SetProperty("Start", value); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the design layout grid properties.
    /// </summary>
    public class ListLabelDomPropertyGrid : ListLabelDomItem
    {
        internal ListLabelDomPropertyGrid(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// If true, the grid is visible.
        /// </summary>
        public string Show
        {
            get { return GetProperty("Show"); }
            set { SetProperty("Show", value); }
        }

        /// <summary>
        /// If true, a subitem's dimensions will snap to the grid points when resizing a subitem.
        /// </summary>
        public string Snap
        {
            get { return GetProperty("Snap"); }
            set { SetProperty("Snap", value); }
        }

        /// <summary>
        /// Gets the spacing of the grid dots (both, horizontal and vertical).
        /// </summary>
        public ListLabelDomPropertySize Spacing
        {
            // A new wrapper is created on every access, so nothing is cached here.
            get { return new ListLabelDomPropertySize(this.GetObject("Spacing")); }
        }
    }

    /// <summary>
    /// <para>Base class for:</para>
    /// <para><list type="bullet">
    /// <item><description><see cref="ListLabelDomPropertyPageInfoList"/></description></item>
    /// <item><description><see cref="ListLabelDomPropertyPageInfoLabel"/></description></item>
    /// <item><description><see cref="ListLabelDomPropertyPageInfoCard"/></description></item>
    /// </list></para>
    /// </summary>
    public abstract class ListLabelDomPropertyPageInfoBase : ListLabelDomItem
    {
        internal ListLabelDomPropertyPageInfoBase(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Gets or sets the force paper format.
        /// </summary>
        public string ForcePaperFormat
        {
            get { return GetProperty("ForcePaperFormat"); }
            set { SetProperty("ForcePaperFormat", value); }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the [use physical page].
        /// </summary>
        public string UsePhysicalPage
        {
            get { return GetProperty("UsePhysicalPage"); }
            set { SetProperty("UsePhysicalPage", value); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the first or following page objects (which are defined for a project). Such an object contain layout and dimension information for the first page in a project or for a sequence of pages to come ("following").
    /// <para>Use <see cref="ListLabelDomPropertyPageList"/> to determine which object you can access.</para>
    /// </summary>
    public class ListLabelDomPropertyPageInfoList : ListLabelDomPropertyPageInfoBase
    {
        internal ListLabelDomPropertyPageInfoList(ListLabelDomItem item)
            : base(item)
        { }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the first or following page objects (which are defined for a project). Such an object contain layout and dimension information for the first page in a project or for a sequence of pages to come ("following").
    /// <para>Use <see cref="ListLabelDomPropertyPageLabel"/> to determine which object you can access.</para>
    /// </summary>
    public class ListLabelDomPropertyPageInfoLabel : ListLabelDomPropertyPageInfoBase
    {
        internal ListLabelDomPropertyPageInfoLabel(ListLabelDomItem item)
            : base(item)
        { }

        /// <summary>
        /// Gets the columns.
        /// </summary>
        public ListLabelDomPropertySize Columns
        {
            // The column counts reuse the size wrapper, with the horizontal count in Horizontal
            // and the vertical count in Vertical.
            get { return new ListLabelDomPropertySize(this.GetObject("Columns")); }
        }

        /// <summary>
        /// Gets the distance.
        /// </summary>
        public ListLabelDomPropertySize Distance
        {
            get { return new ListLabelDomPropertySize(this.GetObject("Distance")); }
        }

        /// <summary>
        /// Gets or sets the print order.
        /// </summary>
        public string PrintOrder
        {
            get { return GetProperty("PrintOrder"); }
            set { SetProperty("PrintOrder", value); }
        }

        /// <summary>
        /// Gets the extent.
        /// </summary>
        public ListLabelDomPropertySize Extent
        {
            get { return new ListLabelDomPropertySize(this.GetObject("Extent")); }
        }

        /// <summary>
        /// Gets the offset.
        /// </summary>
        public ListLabelDomPropertySize Offset
        {
            get { return new ListLabelDomPropertySize(this.GetObject("Offset")); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the first or following page objects (which are defined for a project). Such an object contain layout and dimension information for the first page in a project or for a sequence of pages to come ("following").
    /// <para>Use <see cref="ListLabelDomPropertyPageCard"/> to determine which object you can access.</para>
    /// </summary>
    public class ListLabelDomPropertyPageInfoCard : ListLabelDomPropertyPageInfoBase
    {
        internal ListLabelDomPropertyPageInfoCard(ListLabelDomItem item)
            : base(item)
        { }

        /// <summary>
        /// Gets the columns.
        /// </summary>
        public ListLabelDomPropertySize Columns
        {
            get { return new ListLabelDomPropertySize(this.GetObject("Columns")); }
        }

        /// <summary>
        /// Gets the distance.
        /// </summary>
        public ListLabelDomPropertySize Distance
        {
            get { return new ListLabelDomPropertySize(this.GetObject("Distance")); }
        }

        /// <summary>
        /// Gets or sets the print order.
        /// </summary>
        public string PrintOrder
        {
            get { return GetProperty("PrintOrder"); }
            set { SetProperty("PrintOrder", value); }
        }

        /// <summary>
        /// Gets the extent.
        /// </summary>
        public ListLabelDomPropertySize Extent
        {
            get { return new ListLabelDomPropertySize(this.GetObject("Extent")); }
        }

        /// <summary>
        /// Gets the offset.
        /// </summary>
        public ListLabelDomPropertySize Offset
        {
            get { return new ListLabelDomPropertySize(this.GetObject("Offset")); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the first or following page definition for <see cref="ProjectType.List">lists</see>.
    /// </summary>
    public class ListLabelDomPropertyPageList : ListLabelDomItem
    {
        internal ListLabelDomPropertyPageList(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Gets the object containing the layout information of the first page.
        /// </summary>
        public ListLabelDomPropertyPageInfoList First
        {
            // Each access wraps the handle again; changes go straight to the DOM object.
            get { return new ListLabelDomPropertyPageInfoList(this.GetObject("First")); }
        }

        /// <summary>
        /// Gets the object containing the layout information of "following" pages.
        /// </summary>
        public ListLabelDomPropertyPageInfoList Following
        {
            get { return new ListLabelDomPropertyPageInfoList(this.GetObject("Following")); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the first or following page definition for <see cref="ProjectType.Label">labels</see>.
    /// </summary>
    public class ListLabelDomPropertyPageLabel : ListLabelDomItem
    {
        internal ListLabelDomPropertyPageLabel(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Gets the object containing the layout information of the first page.
        /// </summary>
        public ListLabelDomPropertyPageInfoLabel First
        {
            get { return new ListLabelDomPropertyPageInfoLabel(this.GetObject("First")); }
        }

        /// <summary>
        /// Gets the object containing the layout information of "following" pages.
        /// </summary>
        public ListLabelDomPropertyPageInfoLabel Following
        {
            get { return new ListLabelDomPropertyPageInfoLabel(this.GetObject("Following")); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the first or following page definition for <see cref="ProjectType.Card">cards</see>.
    /// </summary>
    public class ListLabelDomPropertyPageCard : ListLabelDomItem
    {
        internal ListLabelDomPropertyPageCard(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Gets the object containing the layout information of the first page.
        /// </summary>
        public ListLabelDomPropertyPageInfoCard First
        {
            get { return new ListLabelDomPropertyPageInfoCard(this.GetObject("First")); }
        }
        
        /// <summary>
        /// Gets the object containing the layout information of "following" pages.
        /// </summary>
        public ListLabelDomPropertyPageInfoCard Following
        {
            get { return new ListLabelDomPropertyPageInfoCard(this.GetObject("Following")); }
        }
    }

    /// <summary>
    /// Abstract base class for:
    /// <list type="bullet">
    /// <item><description><see cref="ListLabelDomPropertyLayoutList"/></description></item>
    /// <item><description><see cref="ListLabelDomPropertyLayoutLabel"/></description></item>
    /// <item><description><see cref="ListLabelDomPropertyLayoutCard"/></description></item>
    /// </list>
    /// </summary>
    public abstract class ListLabelDomPropertyLayoutBase : ListLabelDomItem
    {
        private ListLabelDomPropertyRulerGuides rulerGuides;

        /// <summary>
        /// Uses the parent and handle of the item passed in, so the wrapper refers to the same DOM
        /// object as that item.
        /// </summary>
        internal ListLabelDomPropertyLayoutBase(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Gets object containing the design layout grid properties.
        /// </summary>
        public ListLabelDomPropertyGrid Grid
        {
            get { return new ListLabelDomPropertyGrid(this.GetObject("Grid")); }
        }

        /// <summary>
        /// Gets the ruler guides.
        /// </summary>
        public ListLabelDomPropertyRulerGuides RulerGuides
        {
            get
            {
                // Unlike the other accessors, this one is cached, so every read of a given layout
                // instance returns the same wrapper.
                if (rulerGuides == null)
                    rulerGuides = new ListLabelDomPropertyRulerGuides(this.GetObject("RulerGuides"));
                return rulerGuides;
            }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the properties of a page layout.
    /// </summary>
    public class ListLabelDomPropertyLayoutList : ListLabelDomPropertyLayoutBase
    {
        internal ListLabelDomPropertyLayoutList(ListLabelDomItem item)
            : base(item)
        { }

        /// <summary>
        /// Gets the object containing the specific page settings of a <see cref="ProjectType.List">list</see> project.
        /// </summary>
        public ListLabelDomPropertyPageList Pages
        {
            get { return new ListLabelDomPropertyPageList(this.GetObject("Pages")); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the properties of a label layout.
    /// </summary>
    public class ListLabelDomPropertyLayoutLabel : ListLabelDomPropertyLayoutBase
    {
        internal ListLabelDomPropertyLayoutLabel(ListLabelDomItem item)
            : base(item)
        { }

        /// <summary>
        /// Gets the object containing the specific page settings of a <see cref="ProjectType.Label">label</see> project.
        /// </summary>
        public ListLabelDomPropertyPageLabel Pages
        {
            get { return new ListLabelDomPropertyPageLabel(this.GetObject("Pages")); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to the properties of a card layout.
    /// </summary>
    public class ListLabelDomPropertyLayoutCard : ListLabelDomPropertyLayoutBase
    {
        internal ListLabelDomPropertyLayoutCard(ListLabelDomItem item)
            : base(item)
        { }

        /// <summary>
        /// Gets the object containing the specific page settings of a <see cref="ProjectType.Card">card</see> project.
        /// </summary>
        public ListLabelDomPropertyPageCard Pages
        {
            get { return new ListLabelDomPropertyPageCard(this.GetObject("Pages")); }
        }
    }

    /// <summary>
    /// ListLabel DOM class containing access to table settings.
    /// </summary>
    /// <suppressdoc/>
    public class ListLabelDomPropertySettings : ListLabelDomItem
    {
        internal ListLabelDomPropertySettings(ListLabelDomItem item)
            : base(item.Parent, item.Handle)
        { }

        /// <summary>
        /// Gets the created.
        /// </summary>
        public string Created
        {
            get { return GetProperty("Created"); }
        }

        /// <summary>
        /// Gets or sets the decimals.
        /// </summary>
        public string Decimals
        {
            get { return GetProperty("Decimals"); }
            set { SetProperty("Decimals", value); }
        }

        /// <summary>
        /// Gets or sets the default destination.
        /// </summary>
        public string DefaultDestination
        {
            get { return GetProperty("DefaultDestination"); }
            set { SetProperty("DefaultDestination", value); }
        }

        /// <summary>
        /// Gets the file version.
        /// </summary>
        public string FileVersion
        {
            get { return GetProperty("FileVersion"); }
        }

        /// <summary>
        /// Gets the locale ID.
        /// </summary>
        public string LocaleID
        {
            // The DOM property name is "LCID", not LocaleID.
            get { return GetProperty("LCID"); }
        }

        /// <summary>
        /// Gets or sets the max PDF outline depth.
        /// </summary>
        public string MaxPdfOutlineDepth
        {
            // The DOM name uses uppercase "PDF".
            get { return GetProperty("MaxPDFOutlineDepth"); }
            set { SetProperty("MaxPDFOutlineDepth", value); }
        }

        /// <summary>
        /// Gets the metrics.
        /// </summary>
        public string Metrics
        {
            get { return GetProperty("Metrics"); }
        }

        /// <summary>
        /// Gets the default font.
        /// </summary>
        public ListLabelDomPropertyFont DefaultFont
        {
            get { return new ListLabelDomPropertyFont(GetObject("DefaultFont")); }
        }

        /// <summary>
        /// Gets the default default font.
        /// </summary>
        public ListLabelDomPropertyFont DefaultDefaultFont
        {
            get { return new ListLabelDomPropertyFont(GetObject("DefaultDefaultFont")); }
        }

        /// <summary>
        /// Gets the representation codes.
        /// </summary>
        public ListLabelDomPropertyRepresentationCodes RepresentationCodes
        {
            get { return new ListLabelDomPropertyRepresentationCodes(GetObject("RepresentationCodes")); }
        }

        /// <summary>
        /// Gets the text quote codes.
        /// </summary>
        public ListLabelDomPropertyTextQuoteCodes TextQuoteCodes
        {
            get { return new ListLabelDomPropertyTextQuoteCodes(GetObject("TextQuoteCodes")); }
        }
    }
}
