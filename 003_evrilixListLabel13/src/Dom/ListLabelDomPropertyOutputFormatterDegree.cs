/*
 * Exposes the degree output formatter's settings. The constructor hands "DEGREE" and an existing
 * formatter item to the base. Every property reads or writes FormatterType plus a dotted suffix as
 * a raw string.
 */
namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.DOM: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyOutputFormatterDegree : ListLabelDomPropertyOutputFormatterBase
	{
		public ListLabelDomPropertyOutputFormatterDegree(ListLabelDomPropertyOutputFormatterBase item) : base("DEGREE", item)
		{
		}

		/// <summary>
		/// Values such as a decimal count are passed as strings without parsing, so a non-numeric
		/// value is not rejected here.
		/// </summary>
		public string CountOfDecimals
		{
			get { return GetProperty(FormatterType + ".CountOfDecimals"             ); }
			set { SetProperty(FormatterType + ".CountOfDecimals" , value); }
		}
		public string DecimalSeparatorCharType
		{
			get { return GetProperty(FormatterType + ".DecimalSeparatorCharType"          ); }
			set { SetProperty(FormatterType + ".DecimalSeparatorCharType" , value); }
		}
		public string EmptyStringIfZero
		{
			get { return GetProperty(FormatterType + ".EmptyStringIfZero"               ); }
			set { SetProperty(FormatterType + ".EmptyStringIfZero" , value); }
		}
		/// <summary>
		/// FormatType and InputDataType are separate keys under the same prefix, so setting one
		/// does not change the other in this wrapper.
		/// </summary>
		public string FormatType
		{
			get { return GetProperty(FormatterType + ".FormatType"                    ); }
			set { SetProperty(FormatterType + ".FormatType" , value); }
		}
		public string InputDataType
		{
			get { return GetProperty(FormatterType + ".InputDataType"                 ); }
			set { SetProperty(FormatterType + ".InputDataType" , value); }
		}
		public string OmitEmptyParts
		{
			get { return GetProperty(FormatterType + ".OmitEmptyParts"                ); }
			set { SetProperty(FormatterType + ".OmitEmptyParts" , value); }
		}
	}
}
