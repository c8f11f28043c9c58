namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyRange : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyRange">ListLabelDomPropertyRange</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyRange( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}
		/// <summary>
		/// Automatic and Value are both strings; this class does not enforce how they depend on
		/// each other.
		/// </summary>
		public string Automatic
		{
			get { return GetProperty("Automatic"  ); }
			set { SetProperty("Automatic" , value); }
		}
		public string Value
		{
			// Value is forwarded unparsed.
			get { return GetProperty("Value"      ); }
			set { SetProperty("Value" , value); }
		}
	}
}
