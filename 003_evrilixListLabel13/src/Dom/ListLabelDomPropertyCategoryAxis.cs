using System;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyCategoryAxis : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyCategoryAxis">ListLabelDomPropertyCategoryAxis</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyCategoryAxis( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Object representing the category axis marks.
		/// </summary>
		public ListLabelDomPropertyChartLabelCoordinate CoordinateLabel
		{
			// A new coordinate-label wrapper is created on every read.
			get { return new ListLabelDomPropertyChartLabelCoordinate (GetObject("CoordinateLabel")); }
		}
		/// <summary>
		/// Object representing the category axis.
		/// </summary>
		public ListLabelDomPropertyChartLabel Label
		{
			// Label wraps the axis caption, while CoordinateLabel wraps the tick marks.
			get { return new ListLabelDomPropertyChartLabel (GetObject("Label")); }
		}

		/// <summary>
		/// Specifies where to place the category axis marks.
		/// </summary>
		public string CoordinateLabelPlacement
		{
			get { return GetProperty("CoordinateLabelPlacement" ); }
			set { SetProperty("CoordinateLabelPlacement" , value); }
		}

		/// <summary>
		/// Definition of a list of representative sample values that can be used in the chart designer.
		/// </summary>
		public string SamplesForDesigner
		{
			// The sample values are one raw string, passed through unchanged.
			get { return GetProperty("SamplesForDesigner"); }
			set { SetProperty("SamplesForDesigner", value); }
		}
		/// <summary>
		/// Defines the sorting order of the categories
		/// </summary>
		public string Sorted
		{
			// Sorted is a string code passed straight through.
			get { return GetProperty("Sorted"            ); }

			set { SetProperty("Sorted", value); }
		}
		/// <summary>
		/// formula of the total axis value
		/// </summary>
		public string Value
		{
			// Value is a formula string that this class does not evaluate.
			get { return GetProperty("Value"); }
			set { SetProperty("Value", value); }
		}
		/// <summary>
		/// Filter is forwarded as a raw formula string.
		/// </summary>
		public string Filter
		{
			get { return GetProperty("Filter"); }
			set { SetProperty("Filter", value); }
		}
	}
}
