using System;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyCategoryAxisPie : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyCategoryAxisPie">ListLabelDomPropertyCategoryAxisPie</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyCategoryAxisPie( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Object representing the sector marks.
		/// </summary>
		public ListLabelDomPropertyChartLabelPie CoordinateLabelPie
		{
			// The pie axis exposes pie-specific label wrappers instead of the ones used by the
			// ordinary category axis.
			get { return new ListLabelDomPropertyChartLabelPie (GetObject("CoordinateLabelPie")); }
		}
		/// <summary>
		/// Object representing the category axis &quot;Others&quot; marks.
		/// </summary>
		public ListLabelDomPropertyChartLabelCoordinateOthers CoordinateLabelOthers
		{
			// The "Others" label wrapper is built fresh on each access from its own sub-object.
			get { return new ListLabelDomPropertyChartLabelCoordinateOthers (GetObject("CoordinateLabelOthers")); }
		}

		/// <summary>
		/// Specifies where to place the category axis marks.
		/// </summary>
		public string CoordinateLabelPlacement
		{
			// Placement is a string code interpreted by the designer.
			get { return GetProperty("CoordinateLabelPlacement" ); }
			set { SetProperty("CoordinateLabelPlacement" , value); }
		}
		/// <summary>
		/// Specifies the category axis &quot;Others&quot; category has been activated.
		/// </summary>
		public string MinimumPercentage
		{
			// MinimumPercentage is a string, so callers must format the threshold themselves.
			get { return GetProperty("MinimumPercentage" ); }
			set { SetProperty("MinimumPercentage" , value); }
		}
		/// <summary>
		/// Definition of a list of representative sample values that can be used in the chart designer.
		/// </summary>
		public string SamplesForDesigner
		{
			// The sample list is one raw string; this class does not split or validate it.
			get { return GetProperty("SamplesForDesigner"); }
			
			set { SetProperty("SamplesForDesigner", value); }
		}
		/// <summary>
		/// Defines the sorting order of the categories
		/// </summary>
		public string Sorted
		{
			// Sorted is a string code rather than an enum.
			get { return GetProperty("Sorted"            ); }

			set { SetProperty("Sorted", value); }
		}

		/// <summary>
		/// formula of the axis value
		/// </summary>
		public string Value
		{
			// Value is the axis formula, passed through unevaluated.
			get { return GetProperty("Value"); }
			set { SetProperty("Value", value); }
		}

		/// <summary>
		/// Filter is a formula string that the designer evaluates.
		/// </summary>
		public string Filter
		{
			get { return GetProperty("Filter"); }
			set { SetProperty("Filter", value); }
		}
	}
}
