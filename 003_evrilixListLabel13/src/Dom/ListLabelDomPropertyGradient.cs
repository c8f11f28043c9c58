namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyGradient : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyGradient">ListLabelDomPropertyGradient</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyGradient( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}
		/// <summary>
		/// Both gradient values are strings passed straight through.
		/// </summary>
		public string Intensity
		{
			get { return GetProperty("Intensity"); }
			set { SetProperty("Intensity", value); }
		}
		public string ElevatedBorder
		{
			get { return GetProperty("ElevatedBorder"); }
			set { SetProperty("ElevatedBorder", value); }
		}
	}
}
