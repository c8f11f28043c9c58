namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyColumns : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyColumns">ListLabelDomPropertyColumns</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyColumns( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}
		/// <summary>
		/// Column settings are strings forwarded unchanged to the underlying item.
		/// </summary>
		public string Count
		{
			get { return GetProperty("Count"); }
			set { SetProperty("Count", value); }
		}
		public string Distance
		{
			get { return GetProperty("Distance"); }
			set { SetProperty("Distance", value); }
		}
		/// <summary>
		/// The break condition is a formula string that the designer evaluates.
		/// </summary>
		public string ColumnBreakCondition
		{
			get { return GetProperty("ColumnBreakCondition"); }
			set { SetProperty("ColumnBreakCondition", value); }
		}
		/// <summary>
		/// ColumnBreakBefore is a separate string flag that sits next to ColumnBreakCondition.
		/// </summary>
		public string ColumnBreakBefore
		{
			get { return GetProperty("ColumnBreakBefore"); }
			set { SetProperty("ColumnBreakBefore", value); }
		}
	}
}
