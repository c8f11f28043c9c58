namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyDefaultColumns : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyDefaultColumns">ListLabelDomPropertyDefaultColumns</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyDefaultColumns( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}
		/// <summary>
		/// Count is a string, so callers must convert numbers themselves.
		/// </summary>
		public string Count
		{
			get { return GetProperty("Count"); }
			set { SetProperty("Count", value); }
		}
		/// <summary>
		/// Distance is forwarded in whatever unit the designer uses; no conversion happens here.
		/// </summary>
		public string Distance
		{
			get { return GetProperty("Distance"); }
			set { SetProperty("Distance", value); }
		}
	}
}
