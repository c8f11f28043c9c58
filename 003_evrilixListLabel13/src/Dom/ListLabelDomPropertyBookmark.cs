namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyBookmark : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyBookmark">ListLabelDomPropertyBookmark</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyBookmark( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}
		/// <summary>
		/// Level is a string and may hold a formula as well as a number; it is not parsed here.
		/// </summary>
		public string Level
		{
			get { return GetProperty("Level"); }
			set { SetProperty("Level", value); }
		}
		/// <summary>
		/// Text is stored as given, with no escaping.
		/// </summary>
		public string Text
		{
			get { return GetProperty("Text"); }
			set { SetProperty("Text", value); }
		}
	}
}
