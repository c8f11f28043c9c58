namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyPrintableArea : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyPrintableArea">ListLabelDomPropertyPrintableArea</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyPrintableArea( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// This returns a read-only size wrapper, so the printable extent can be inspected but not
		/// set through this class.
		/// </summary>
		public ListLabelDomPropertyReadOnlySize Extent
		{
			get { return new ListLabelDomPropertyReadOnlySize(GetObject("Extent")); }
		}
		/// <summary>
		/// A new wrapper is built on every read from the "Offset" sub-object.
		/// </summary>
		public ListLabelDomPropertyReadOnlySize Offset
		{
			get { return new ListLabelDomPropertyReadOnlySize(GetObject("Offset")); }
		}
	}
}
