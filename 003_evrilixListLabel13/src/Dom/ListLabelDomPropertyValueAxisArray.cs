namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.DOM: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyValueAxisArray : ListLabelDomItem
	{
		/// <summary>
		///  constructor that is used to create a <see cref="ListLabelDomPropertyValueAxisArray">ListLabelDomPropertyValueAxisArray</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyValueAxisArray( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// The indexer returns null once the index is past the last element, because the base
		/// throws LL_UnknownProperty_Exception there.
		/// </summary>
		public new ListLabelDomPropertyValueAxis this[ int index ]
		{
			get
			{
				try {
					return new ListLabelDomPropertyValueAxis((ListLabelDomItem) base[ index ]);
				} catch(LL_UnknownProperty_Exception) {
					return null;
				}
			}
		}

		/// <summary>
		/// Copies the axes one by one, then lets the base class copy the array item itself.
		/// </summary>
		public override void CopyFrom(ListLabelDomItem source) {

			// The check runs before the cast, so sourceArray below is never null.
			if ( ! ListLabelDomHelper.ObjectsAreOfEqualType(this, source))		{
				throw new LL_InvalidOperation_Exception("CopyFrom can only be used with equal types.");
			}

            ListLabelDomPropertyValueAxisArray sourceArray = source as ListLabelDomPropertyValueAxisArray;

			// The loop stops at the first null source or target element, so it copies as many axes
			// as both arrays have.
			for (int i=0; sourceArray[i] != null && this[i] != null; i++)		{
				this[i].CopyFrom(sourceArray[i]);
			}

			// The base copy runs after the elements have been copied.
			base.CopyFrom (source);
		}

	}
}
