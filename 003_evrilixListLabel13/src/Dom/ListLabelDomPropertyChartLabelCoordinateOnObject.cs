using System;

namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.ListLabel.Dom: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyChartLabelCoordinateOnObject : ListLabelDomItem
	{
		/// <summary>
		/// internal constructor that is used to create a <see cref="ListLabelDomPropertyChartLabelCoordinateOnObject">ListLabelDomPropertyChartLabelCoordinateOnObject</see>
		/// With the help of the <see cref="ListLabelDomItem">ListLabelDomItem</see> the underlying base class is initialized.
		/// </summary>
		internal ListLabelDomPropertyChartLabelCoordinateOnObject( ListLabelDomItem item ) : base( item.Parent, item.Handle )
		{
		}

		/// <summary>
		/// Definition of the value mark's shape.
		/// </summary>
		public ListLabelDomPropertyFillingExt Filling
		{
			// Each access builds a new filling wrapper.
			get { return new ListLabelDomPropertyFillingExt(GetObject("Filling")); }
		}
		/// <summary>
		/// Definition of the value mark's font properties.
		/// </summary>
		public ListLabelDomPropertyFontExt Font
		{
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
		/// Specifies where to place a value axis marks on the object.
		/// </summary>
		public string Placement
		{
			// Placement is a string code interpreted by the designer.
			get { return GetProperty("Placement"     ); }
			set { SetProperty("Placement" , value); }
		}

		/// <summary>
		/// Contents maps to the "Formula" key, not "Contents".
		/// </summary>
		public string Contents
		{
			get { return GetProperty("Formula"); }

			set { SetProperty("Formula", value); }
		}
		public string Rotation
		{
			// Reading Rotation returns an empty string if the item throws either of the two
			// exceptions caught below, rather than passing the exception on.
			get {
				try {
					return GetProperty("Rotation");
				} catch(LL_UnknownProperty_Exception) {
					return String.Empty;
				}
				catch(LL_InvalidOperation_Exception) {
					return String.Empty;
				}
			}
			// Setting Rotation swallows LL_UnknownProperty_Exception, so the write may have no
			// effect and the caller is not told.
			set {
				try {
					SetProperty("Rotation", value);
				} catch(LL_UnknownProperty_Exception) {
				}
			}
		}
	}
}
