using System;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyChartLabel : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyChartLabel">ListLabelDomPropertyChartLabel</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyChartLabel( ListLabelDomItem item ) : base( item.Parent, item.Handle )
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
		/// Virtual, so a subclass may point Contents at another key.
		/// </summary>
		public virtual string Contents
		{
			get { return GetProperty("Contents"); }

			set { SetProperty("Contents", value); }
		}
		/// <summary>
		/// Rotation is a raw string, with no range check.
		/// </summary>
		public string Rotation
		{
			get { return GetProperty("Rotation"      ); }
			set { SetProperty("Rotation" , value); }
		}
	}
}
