using System;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyChartLabelCoordinate : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyChartLabelCoordinate">ListLabelDomPropertyChartLabelCoordinate</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyChartLabelCoordinate( ListLabelDomItem item ) : base( item.Parent, item.Handle )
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
			// The result is passed through SafeFormatterCast and typed as the base formatter.
			get { return ListLabelDomHelper.SafeFormatterCast (new ListLabelDomPropertyOutputFormatterBase (GetObject("OutputFormatter"))); }
		}

		/// <summary>
		/// Contents reads and writes the "Contents" key directly.
		/// </summary>
		public string Contents
		{
			get { return GetProperty("Contents"); }

			set { SetProperty("Contents", value); }
		}
		public string Rotation
		{
			// Rotation is a raw string, and exceptions are not caught here.
			get { return GetProperty("Rotation"     ); }
			set { SetProperty("Rotation" , value); }
		}
		public string FixedFontSize
		{
			// FixedFontSize is a string flag, not a bool.
			get { return GetProperty("FixedFontSize"           ); }
			set { SetProperty("FixedFontSize" , value); }
		}
	}
}
