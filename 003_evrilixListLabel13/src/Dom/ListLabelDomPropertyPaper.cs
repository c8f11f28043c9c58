namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyPaper : ListLabelDomItem
	{
		/// <summary>
		///internal constructor that is used to create a <see cref="ListLabelDomPropertyPaper">ListLabelDomPropertyPaper</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyPaper( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}
		/// <summary>
		/// Unlike the printable area, the paper extent comes back as a writable size wrapper.
		/// </summary>
		public ListLabelDomPropertySize Extent
		{
			get { return new ListLabelDomPropertySize(GetObject("Extent")); }
		}
		/// <summary>
		/// The predefined format is a string code, passed through without checking.
		/// </summary>
		public string PredefinedFormat
		{
			get { return GetProperty("PredefinedFormat"       ); }
			set { SetProperty("PredefinedFormat" , value); }
		}
		/// <summary>
		/// Each access creates a new printable-area wrapper over the same sub-object.
		/// </summary>
		public ListLabelDomPropertyPrintableArea PrintableArea
		{
			get { return new ListLabelDomPropertyPrintableArea(GetObject("PrintableArea")); }
		}
	}
}
