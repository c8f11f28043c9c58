namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.DOM: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	internal class ListLabelDomPropertyValueAxisPie3DArray : ListLabelDomItem
	{
		/// <summary>
		///  constructor that is used to create a <see cref="ListLabelDomPropertyValueAxisPie3DArray">ListLabelDomPropertyValueAxisPie3DArray</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyValueAxisPie3DArray( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// The indexer hides the base one and returns null on LL_UnknownProperty_Exception, which
		/// callers can use to find the end of the array.
		/// </summary>
		public new ListLabelDomPropertyValueAxisPie3D this[ int index ]
		{
			get
			{
				try {
					// Each access builds a new wrapper over the element.
					return new ListLabelDomPropertyValueAxisPie3D((ListLabelDomItem) base[ index ]);
				} catch(LL_UnknownProperty_Exception) {
					return null;
				}
			}
		}
	}
}
