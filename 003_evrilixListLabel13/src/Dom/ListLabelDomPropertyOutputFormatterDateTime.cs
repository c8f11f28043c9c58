/*
 * Exposes the date-time output formatter's settings as typed accessors: each property reads or
 * writes a key formed from FormatterType, a dot and the setting name, and string values pass
 * through unchecked.
 */
namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.DOM: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyOutputFormatterDateTime : ListLabelDomPropertyOutputFormatterBase
	{
		public ListLabelDomPropertyOutputFormatterDateTime(ListLabelDomPropertyOutputFormatterBase item) : base("DATETIME", item)
		{
		}

		/// <summary>
		/// Each access wraps a fresh GetObject result rather than a cached instance; Time works the
		/// same way.
		/// </summary>
		public ListLabelDomPropertyDateTimeFormat Date
		{
			get { return new ListLabelDomPropertyDateTimeFormat(GetObject(FormatterType + ".Date")); }
		}
		public ListLabelDomPropertyDateTimeFormat Time
		{
			get { return new ListLabelDomPropertyDateTimeFormat(GetObject(FormatterType + ".Time")); }
		}
		public string Separator
		{
			get { return GetProperty(FormatterType + ".Separator"        ); }
			set { SetProperty(FormatterType + ".Separator" , value); }
		}
		public string TimeAtLeft
		{
			get { return GetProperty(FormatterType + ".TimeAtLeft"       ); }
			set { SetProperty(FormatterType + ".TimeAtLeft", value); }
		}
	}
}
