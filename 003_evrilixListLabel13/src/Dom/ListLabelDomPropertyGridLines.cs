namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.DOM: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyGridLines : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyGridLines">ListLabelDomPropertyGridLines</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyGridLines( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		public string Visible
		{
			// Visible is a string flag, not a bool.
			get { return GetProperty("Visible"); }
			set { SetProperty("Visible", value); }
		}
		public string Color
		{
			// Unlike the chart colour classes, this colour stays a raw string and is not converted
			// to System.Drawing.Color.
			get { return GetProperty("Color"); }
			set { SetProperty("Color", value); }
		}
	}
}
