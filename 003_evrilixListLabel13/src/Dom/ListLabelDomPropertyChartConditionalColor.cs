using System;
using System.Drawing;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.DOM: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyChartConditionalColor : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyChartConditionalColor">ListLabelDomPropertyChartConditionalColor</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyChartConditionalColor( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Creates the DOM item at the index, takes over its handle and parent, then inserts this
		/// wrapper at the same index.
		/// </summary>
		protected void Initialize(ListLabelDomCollectionChartConditionalColors chartConditionalColorsCollection, int index) {
			ListLabelDomItem colorItem = chartConditionalColorsCollection.NewItem(index, String.Empty);
			// The handle must be set before Insert so that the inserted wrapper points at the new
			// DOM item.
			this.domHandle		= colorItem.Handle;
			this.parentComponent = colorItem.Parent;
			chartConditionalColorsCollection.Insert(index, this);
		}

		/// <summary>
		/// The base is given handle 0 first; Initialize then replaces it with the real handle.
		/// </summary>
		public ListLabelDomPropertyChartConditionalColor(ListLabelDomCollectionChartConditionalColors chartConditionalColorsCollection) : base(chartConditionalColorsCollection.DomItem.Parent, 0)	{
			// Passing Count as the index places the new colour at the end.
			Initialize(chartConditionalColorsCollection, chartConditionalColorsCollection.Count);
		}

		/// <summary>
		/// Inserts at the given index; its range is not checked here.
		/// </summary>
		public ListLabelDomPropertyChartConditionalColor(ListLabelDomCollectionChartConditionalColors chartConditionalColorsCollection, int index) : base(chartConditionalColorsCollection.DomItem.Parent, 0)	{
			Initialize(chartConditionalColorsCollection, index);
		}

		public Color Color
		{
			// Int32.Parse throws on an empty or non-numeric value stored under "Color".
			get { return System.Drawing.ColorTranslator.FromOle(Int32.Parse(GetProperty("Color"))); }
			// Stored as a decimal OLE colour, so alpha is dropped.
			set { SetProperty("Color", System.Drawing.ColorTranslator.ToOle(value).ToString()); }
		}
		public string Formula
		{
			// Formula is a condition string that this class does not evaluate.
			get { return GetProperty("Formula"); }
			set { SetProperty("Formula", value); }
		}
	}
}
