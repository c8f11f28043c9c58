namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.DOM: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyChartColorArray : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyChartColorArray">ListLabelDomPropertyChartColorArray</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyChartColorArray( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Returns null when the base throws LL_UnknownProperty_Exception, which marks the end of
		/// the array.
		/// </summary>
		public new ListLabelDomPropertyChartColor this[ int index ]
		{
			get
			{
				try {
					// Each access builds a new typed wrapper.
					return new ListLabelDomPropertyChartColor((ListLabelDomItem) base[ index ]);
				} catch(LL_UnknownProperty_Exception) {
					return null;
				}
			}
		}
	}
}
