/*
 * Exposes the percentage output formatter's number settings. The constructor hands "PERCENTAGE"
 * and an existing formatter item to the base. Each property reads or writes a key made of
 * FormatterType, a dot and the setting name.
 */
namespace evrilix.ListLabel13.Dom
{
	/// <summary>
	/// evrilix.DOM: Easy DOM interface for evrilix List &amp; Label
	/// </summary>
	public class ListLabelDomPropertyOutputFormatterPercentage : ListLabelDomPropertyOutputFormatterBase
	{
		public ListLabelDomPropertyOutputFormatterPercentage(ListLabelDomPropertyOutputFormatterBase item) : base("PERCENTAGE", item)
		{
		}

		/// <summary>
		/// Like every property here, the value goes to SetProperty as given, with no parsing or
		/// range check in this class.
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
		public string ForceZeroBeforeDecimalSeparator
		{
			get { return GetProperty(FormatterType + ".ForceZeroBeforeDecimalSeparator"       ); }
			set { SetProperty(FormatterType + ".ForceZeroBeforeDecimalSeparator" , value); }
		}
		/// <summary>
		/// Each key suffix matches its property name, so a new setting needs only one more
		/// getter/setter pair with its own suffix.
		/// </summary>
		public string NegativeFormatType
		{
			get { return GetProperty(FormatterType + ".NegativeFormatType"              ); }
			set { SetProperty(FormatterType + ".NegativeFormatType" , value); }
		}
		public string ThousandsSeparatorCharType
		{
			get { return GetProperty(FormatterType + ".ThousandsSeparatorCharType"          ); }
			set { SetProperty(FormatterType + ".ThousandsSeparatorCharType" , value); }
		}
	}
}
