using System;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyChartTitle : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyChartTitle">ListLabelDomPropertyChartTitle</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyChartTitle( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Contents is the title text or formula as a raw string.
		/// </summary>
		public string Contents
		{
			get { return GetProperty("Contents"      ); }
			set { SetProperty("Contents" , value); }
		}

		/// <summary>
		/// Definition of the title's font properties.
		/// </summary>
		public ListLabelDomPropertyFontExt Font
		{
			// Each read builds a new font wrapper over the "Font" sub-object.
			get { return new ListLabelDomPropertyFontExt(GetObject("Font")); }
		}

		/// <summary>
		/// Object representing the output formatter.
		/// </summary>
		public ListLabelDomPropertyOutputFormatterBase OutputFormatter
		{
			// SafeFormatterCast receives a base formatter built from the "OutputFormatter"
			// sub-object and returns the result typed as the base class.
			get { return ListLabelDomHelper.SafeFormatterCast (new ListLabelDomPropertyOutputFormatterBase (GetObject("OutputFormatter"))); }
		}
	}
}
