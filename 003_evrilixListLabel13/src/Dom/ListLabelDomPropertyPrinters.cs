namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyPrinters : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyPrinters">ListLabelDomPropertyPrinters</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyPrinters( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// PageDependent decides whether the "First" and "Following" printer settings are used
		/// separately.
		/// </summary>
		public string PageDependent
		{
			get { return GetProperty("PageDependent" ); }
			set { SetProperty("PageDependent" , value); }
		}
		/// <summary>
		/// First and Following each wrap their own sub-object, so changes to one do not reach the
		/// other.
		/// </summary>
		public ListLabelDomPropertyPrinterInfo First
		{
			get { return new ListLabelDomPropertyPrinterInfo(GetObject("First")); }
		}
		public ListLabelDomPropertyPrinterInfo Following
		{
			get { return new ListLabelDomPropertyPrinterInfo(GetObject("Following")); }
		}
	}
}
