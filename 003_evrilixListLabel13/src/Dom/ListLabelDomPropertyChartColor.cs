using System;
using System.Drawing;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.DOM: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyChartColor : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyChartColor">ListLabelDomPropertyChartColor</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyChartColor( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// The colour is stored under the "Contents" key as a decimal OLE colour integer.
		/// </summary>
		public Color Color
		{
			// Int32.Parse throws on an empty or non-numeric value, so the getter needs a numeric
			// string.
			get { return System.Drawing.ColorTranslator.FromOle(Int32.Parse(GetProperty("Contents"))); }
			// Converting to OLE drops the alpha channel, so transparency is not kept.
			set { SetProperty("Contents", System.Drawing.ColorTranslator.ToOle(value).ToString()); }
		}
	}
}
