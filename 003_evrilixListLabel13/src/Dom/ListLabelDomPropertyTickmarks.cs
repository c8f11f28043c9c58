namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyTickmarks : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyTickmarks">ListLabelDomPropertyTickmarks</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyTickmarks( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Automatic is a string flag, not a bool.
		/// </summary>
		public string Automatic
		{
			get { return GetProperty("Automatic"); }
			set { SetProperty("Automatic", value); }
		}
		public string Distance
		{
			// Distance is a string, passed straight through.
			get { return GetProperty("Distance"); }
			set { SetProperty("Distance", value); }
		}
	}
}
