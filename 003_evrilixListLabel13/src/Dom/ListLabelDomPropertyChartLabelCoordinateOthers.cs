using System;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyChartLabelCoordinateOthers : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyChartLabelCoordinateOthers">ListLabelDomPropertyChartLabelCoordinateOthers</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyChartLabelCoordinateOthers( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Definition of the values font properties.
		/// </summary>
		public ListLabelDomPropertyFontExt Font
		{
			// Each read builds a new font wrapper.
			get { return new ListLabelDomPropertyFontExt(GetObject("Font")); }
		}

		/// <summary>
		/// Object representing the output formatter.
		/// </summary>
		public ListLabelDomPropertyOutputFormatterBase OutputFormatter
		{
			// The formatter is built from the "OutputFormatter" sub-object and passed through
			// SafeFormatterCast.
			get { return ListLabelDomHelper.SafeFormatterCast (new ListLabelDomPropertyOutputFormatterBase (GetObject("OutputFormatter"))); }
		}
		
		/// <summary>
		/// Contents is virtual so subclasses can map it to a different key.
		/// </summary>
		public virtual string Contents
		{
			get { return GetProperty("Contents"); }

			set { SetProperty("Contents", value); }
		}
	}
}
