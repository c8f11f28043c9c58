namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyChartSecondaryValueAxis : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyChartSecondaryValueAxis">ListLabelDomPropertyChartSecondaryValueAxis</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyChartSecondaryValueAxis( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Specifies whether the second value axis will be used at all
		/// </summary>
		public string Enabled
		{
			// Enabled is a string flag passed straight through.
			get { return GetProperty("Enabled"       ); }
			set { SetProperty("Enabled" , value); }
		}

		/// <summary>
		/// Specifies the axis that should be second axis.
		/// </summary>
		public string Assignment
		{
			// Assignment is a string code that picks which axis becomes the secondary one.
			get { return GetProperty("Assignment"       ); }
			set { SetProperty("Assignment" , value); }
		}
	}
}
