namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyValueAxisPie3D : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyValueAxisPie3D">ListLabelDomPropertyValueAxisPie3D</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyValueAxisPie3D( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Pie axes use the pie variant of the on-object label.
		/// </summary>
		public ListLabelDomPropertyChartLabelCoordinateOnObjectPie CoordinateLabelOnObject
		{
			get { return new ListLabelDomPropertyChartLabelCoordinateOnObjectPie (GetObject("CoordinateLabelOnObject")); }
		}

		/// <summary>
		/// The explosion percentage is a string with no range check.
		/// </summary>
		public string ExplosionPercentage
		{
			get { return GetProperty("ExplosionPercentage"     ); }
			set { SetProperty("ExplosionPercentage" , value); }
		}
		/// <summary>
		/// formula of an value axis
		/// </summary>
		public string Value
		{
			get { return GetProperty("Value"            ); }
			set { SetProperty("Value" , value); }
		}
		/// <summary>
		/// Definition of the values width.
		/// </summary>
		public string Width
		{
			// Unlike the 2D pie axis, the 3D one also exposes Width.
			get { return GetProperty("Width"            ); }
			set { SetProperty("Width" , value); }
		}

		/// <summary>
		/// AggregateType is a string code forwarded unchanged.
		/// </summary>
		public string AggregateType
		{
			get { return GetProperty("AggregateType"     ); }
			set { SetProperty("AggregateType" , value); }
		}
	}
}
