namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.DOM: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	internal class ListLabelDomPropertyValueAxisPie2DArray : ListLabelDomItem
	{
		/// <summary>
		///  constructor that is used to create a <see cref="ListLabelDomPropertyValueAxisPie2DArray">ListLabelDomPropertyValueAxisPie2DArray</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyValueAxisPie2DArray( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// The indexer hides the base one and returns null when the underlying item throws
		/// LL_UnknownProperty_Exception, so null marks the end of the array.
		/// </summary>
		public new ListLabelDomPropertyValueAxisPie2D this[ int index ]
		{
			get
			{
				try {
					// A fresh typed wrapper is created around the element on each access.
					return new ListLabelDomPropertyValueAxisPie2D((ListLabelDomItem) base[ index ]);
				} catch(LL_UnknownProperty_Exception) {
					return null;
				}
			}
		}
	}
}
