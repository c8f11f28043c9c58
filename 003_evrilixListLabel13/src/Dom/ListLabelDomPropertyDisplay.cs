namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyDisplay : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyDisplay">ListLabelDomPropertyDisplay</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyDisplay( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}
		/// <summary>
		/// Display flags are strings and are forwarded unchanged.
		/// </summary>
		public string OriginalSize
		{
			get { return GetProperty("OriginalSize"); }
			set { SetProperty("OriginalSize", value); }
		}
		public string Alignment
		{
			get { return GetProperty("Alignment"); }
			set { SetProperty("Alignment", value); }
		}
		/// <summary>
		/// Isotropic is a string flag, not a bool.
		/// </summary>
		public string Isotropic
		{
			get { return GetProperty("Isotropic"); }
			set { SetProperty("Isotropic", value); }
		}
	}
}
