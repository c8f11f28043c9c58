using System;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyBackground : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyBackground">ListLabelDomPropertyBackground</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyBackground( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Any question can simply be made invisible.
		/// </summary>
		public string Visible
		{
			// Visible is a string, so it may hold a formula as well as a fixed value.
			get { return GetProperty("Visible"           ); }
			set { SetProperty("Visible" , value); }
		}

		/// <summary>
		/// Object representing the shapes filling.
		/// </summary>
		public ListLabelDomPropertyFillingChart  Filling
		{
			// Every access returns a new filling wrapper over the "Filling" sub-object.
			get { return new ListLabelDomPropertyFillingChart (GetObject("Filling")); }
		}

		/// <summary>
		/// Object representing the shapes frame.
		/// </summary>
		public ListLabelDomPropertyRectangleFrame Frame
		{
			// The frame is exposed through the rectangle-frame wrapper.
			get { return new ListLabelDomPropertyRectangleFrame (GetObject("Frame")); }
		}

		/// <summary>
		/// Any question can be drawn with rounded corners.
		/// </summary>
		public string Rounding
		{
			// Rounding is a string and is not validated here.
			get { return GetProperty("Rounding"      ); }
			set { SetProperty("Rounding" , value); }
		}

		/// <summary>
		/// Object representing the shapes shade.
		/// </summary>
		public ListLabelDomPropertyShadow         Shadow
		{
			// Each read builds a new shadow wrapper.
			get { return new ListLabelDomPropertyShadow (GetObject("Shadow")); }
		}
	}
}
