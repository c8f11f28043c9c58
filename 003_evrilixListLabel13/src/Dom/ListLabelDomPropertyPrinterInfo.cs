namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyPrinterInfo : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyPrinterInfo">ListLabelDomPropertyPrinterInfo</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyPrinterInfo( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Printer flags such as Collate and Monochrome are strings, not bools, and are forwarded
		/// unchanged.
		/// </summary>
		public string Collate
		{
			get { return GetProperty("Collate"      ); }
			set { SetProperty("Collate" , value); }
		}
		/// <summary>
		/// Device holds the printer name as a string.
		/// </summary>
		public string Device
		{
			get { return GetProperty("Device"      ); }
			set { SetProperty("Device" , value); }
		}
		public string DuplexMode
		{
			get { return GetProperty("DuplexMode"     ); }
			set { SetProperty("DuplexMode" , value); }
		}
		public string Monochrome
		{
			get { return GetProperty("Monochrome"   ); }
			set { SetProperty("Monochrome" , value); }
		}
		public string SourceTray
		{
			get { return GetProperty("SourceTray"    ); }
			set { SetProperty("SourceTray" , value); }
		}
		public string Orientation
		{
			get { return GetProperty("Orientation"    ); }
			set { SetProperty("Orientation" , value); }
		}
		/// <summary>
		/// Each read returns a new paper wrapper over the "Paper" sub-object.
		/// </summary>
		public ListLabelDomPropertyPaper Paper 
		{
		  get { return new ListLabelDomPropertyPaper(GetObject("Paper")); }
		}
	}
}
