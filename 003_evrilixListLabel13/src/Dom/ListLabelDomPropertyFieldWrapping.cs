namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyFieldWrapping : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyFieldWrapping">ListLabelDomPropertyFieldWrapping</see>
		///  With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyFieldWrapping( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}
		/// <summary>
		/// Both wrapping settings are strings passed straight to the underlying document object
		/// model.
		/// </summary>
		public string Line
		{
			get { return GetProperty("Line"); }
			set { SetProperty("Line", value); }
		}
		/// <summary>
		/// Force is kept as a string flag, not a bool.
		/// </summary>
		public string Force
		{
			get { return GetProperty("Force"); }
			set { SetProperty("Force", value); }
		}
	}
}
