using System;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyValueAxis : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyValueAxis">ListLabelDomPropertyValueAxis</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyValueAxis( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Object representing the value axis marks.
		/// </summary>
		public ListLabelDomPropertyChartLabelCoordinate CoordinateLabel
		{
			// Every sub-object getter below builds a new wrapper on each access; nothing is
			// cached.
			get { return new ListLabelDomPropertyChartLabelCoordinate (GetObject("CoordinateLabel")); }
		}
		/// <summary>
		/// Object representing the value axis.
		/// </summary>
		public ListLabelDomPropertyChartLabel Label
		{
			get { return new ListLabelDomPropertyChartLabel (GetObject("Label")); }
		}
		/// <summary>
		/// Object representing the data point marks.
		/// </summary>
		public ListLabelDomPropertyChartLabelCoordinateOnObject CoordinateLabelOnObject
		{
			get { return new ListLabelDomPropertyChartLabelCoordinateOnObject (GetObject("CoordinateLabelOnObject")); }
		}
		/// <summary>
		/// Object representing the value axis maximum value.
		/// </summary>
		public ListLabelDomPropertyRange Max
		{
			// Max and Min each wrap a range with its own Automatic and Value strings.
			get { return new ListLabelDomPropertyRange (GetObject("Max")); }
		}
		/// <summary>
		/// Object representing the value axis minimum value.
		/// </summary>
		public ListLabelDomPropertyRange Min
		{
			get { return new ListLabelDomPropertyRange (GetObject("Min")); }
		}
		/// <summary>
		/// Object Representing the value axis tickmarks.
		/// </summary>
		public ListLabelDomPropertyTickmarks Tickmarks
		{
			get { return new ListLabelDomPropertyTickmarks (GetObject("Tickmarks")); }
		}
		/// <summary>
		/// Object representing the Zebra filling.
		/// </summary>
		public ListLabelDomPropertyFillingExt ZebraPattern
		{
			// ZebraPattern uses the extended filling wrapper.
			get { return new ListLabelDomPropertyFillingExt (GetObject("ZebraPattern")); }
		}
		/// <summary>
		/// Object representing the value axis gridlines.
		/// </summary>
		public ListLabelDomPropertyGridLines GridLines
		{
			get { return new ListLabelDomPropertyGridLines (GetObject("GridLines")); }
		}

		/// <summary>
		/// Defines the scaling factor of the value axis.
		/// </summary>
		public string AxisScale
		{
			// The axis scale is a string code, not validated here.
			get { return GetProperty("AxisScale"     ); }
			set { SetProperty("AxisScale" , value); }
		}
		/// <summary>
		/// Specifies where to place the value axis marks.
		/// </summary>
		public string CoordinateLabelPlacement
		{
			get { return GetProperty("CoordinateLabelPlacement" ); }
			set { SetProperty("CoordinateLabelPlacement" , value); }
		}
		/// <summary>
		/// Specification of the type of value aggregation for the axis.
		/// </summary>
		public string AggregateType
		{
			// AggregateType is a string code interpreted by the designer.
			get { return GetProperty("AggregateType"     ); }
			set { SetProperty("AggregateType" , value); }
		}
		/// <summary>
		/// Specifies how many extra marks should be drawn on the value axis.
		/// </summary>
		public string IntermediateTickCount
		{
			// The tick count is kept as a string, so callers must convert numbers themselves.
			get { return GetProperty("IntermediateTickCount"); }
			set { SetProperty("IntermediateTickCount" , value); }
		}
		/// <summary>
		/// Formula of a value axis.
		/// </summary>
		public string Value
		{
			// Value is the axis formula, passed through unevaluated.
			get { return GetProperty("Value"            ); }
			set { SetProperty("Value" , value); }
		}
		/// <summary>
		/// Specifies if a data point will be drawn or not.
		/// </summary>
		public string Visual
		{
			// Visual is a string flag, not a bool.
			get { return GetProperty("Visual"           ); }
			set { SetProperty("Visual" , value); }
		}
		/// <summary>
		/// Definition of the values width.
		/// </summary>
		public string Width
		{
			// Width is forwarded unchanged, in the designer's unit.
			get { return GetProperty("Width" ); }
			set { SetProperty("Width" , value); }
		}

	}
}
