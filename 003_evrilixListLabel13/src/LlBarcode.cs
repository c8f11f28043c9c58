using System;


namespace evrilix.ListLabel13
{
    /// <summary>
    /// Used to define a barcode object when using <see cref="ListLabel.AddBarcode(string, System.Drawing.Rectangle, LlBarcodeType)"/>.
    /// </summary>
    public class LlBarcode
    {
        private string m_Content;
        private LlBarcodeType m_BarcodeType;
        private LlBarcodeTextmode m_Textmode;

        /// <summary>
        /// Initializes a new instance of the <see cref="LlBarcode"/> class.
        /// </summary>
        /// <param name="pContent">The cell content of the barcode.</param>
        /// <param name="pBarcodeType">Type of the barcode.</param>
        public LlBarcode(string pContent, LlBarcodeType pBarcodeType)
        {
            // The constructor without a flag always formats, so raw digits get separators inserted
            // by the length rules in Format.
            this.Content = Format(pContent, pBarcodeType);
            this.BarcodeType = pBarcodeType;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="LlBarcode"/> class.
        /// </summary>
        /// <param name="pContent">The cell content of the barcode.</param>
        /// <param name="pBarcodeType">Type of the barcode.</param>
        /// <param name="ApplyFormat">if set to <c>true</c> a formatting is applied to the content.</param>
        public LlBarcode(string pContent, LlBarcodeType pBarcodeType, bool ApplyFormat)
        {
            if (ApplyFormat)
                this.Content = Format(pContent, pBarcodeType);
            else
                this.Content = pContent;

            // The type is set after Content in both constructors, but Format receives the type
            // directly as an argument, so the order does not matter.
            this.BarcodeType = pBarcodeType;
        }

        /// <summary>
        /// Gets or sets the barcode's value.
        /// </summary>
        /// <value>The value to encode.</value>
        public string Content
        { 
            get { return this.m_Content; }
            set { this.m_Content = value; }
        }

        /// <summary>
        /// Gets or sets the barcode type.
        /// </summary>
        /// <value>One of the <see cref="LlBarcodeType">defined barcode types</see>.</value>
        public LlBarcodeType BarcodeType
        {
            get { return this.m_BarcodeType; }
            set { this.m_BarcodeType = value; }
        }

        /// <summary>
        /// Gets or sets the textmode - defines if a caption is shown and in which way it should be displayed.
        /// </summary>
        /// <value>One of the <see cref="LlBarcodeTextmode">textmodes</see>.</value>
        public LlBarcodeTextmode Textmode
        {
            get { return this.m_Textmode; }
            set { this.m_Textmode = value; }
        }

        /// <summary>
        /// Inserts separators only when the length matches a known raw form; any other length, or
        /// an unlisted type, is returned unchanged. For example, EAN13 "400123456789" (12 digits)
        /// becomes "40|01234|56789".
        /// </summary>
        private static string Format(string pContent, LlBarcodeType pBarcodeType)
        {
            string result = pContent;
            // A null content makes Length throw; the empty catch turns that into returning the
            // input unchanged, which is null.
            try
            {
                switch (pBarcodeType)
                {
                    case LlBarcodeType.ISBN:
                        // A 12-digit ISBN is split as 3 and 9 digits, e.g. "978123456789" becomes
                        // "978|123456789".
                        if (pContent.Length == 12)
                            result = pContent.Substring(0, 3) + "|" + pContent.Substring(3, 9);
                        break;

                    case LlBarcodeType.EAN13:
                        switch (pContent.Length)
                        {
                            case 12:
                                result = pContent.Substring(0, 2) + "|" + pContent.Substring(2, 5) + "|" + pContent.Substring(7, 5);
                                break;

                            // For 14- or 17-digit input, the digits after the first 12 become a
                            // fourth group (2 or 5 digits), which matches the add-on patterns in
                            // IsWellformed.
                            case 14:
                            case 17:
                                result = pContent.Substring(0, 2) + "|" + pContent.Substring(2, 5) + "|" + pContent.Substring(7, 5) + "|" + pContent.Substring(12);
                                break;

                            // Thirteen digits are left unchanged on purpose.
                            case 13:
                                break;
                        }
                        break;

                    case LlBarcodeType.EAN8:
                        // Seven digits become 2|5, e.g. "1234567" becomes "12|34567".
                        if (pContent.Length == 7)
                            result = pContent.Substring(0, 2) + "|" + pContent.Substring(2);
                        break;

                    case LlBarcodeType.UPCA:
                        if (pContent.Length == 11)
                            result = pContent.Substring(0, 1) + "|" + pContent.Substring(1, 5) + "|" + pContent.Substring(6, 5);
                        break;

                    case LlBarcodeType.UPCE:
                        if (pContent.Length == 6)
                            result = pContent.Substring(0, 1) + "|" + pContent.Substring(1);
                        break;

                    case LlBarcodeType.Postnet:
                        // A 10-digit input gives 5-5 and a 12-digit input gives 5-7, joined with a
                        // hyphen, while IsWellformed looks for "|". Neither IsWellformed check
                        // needs a separator, since its plain 5-digit pattern already matches.
                        if (pContent.Length == 10 || pContent.Length == 12)
                            result = pContent.Substring(0, 5) + "-" + pContent.Substring(5);
                        break;

                    case LlBarcodeType.DP_Identcode:
                        // Eleven digits become 2.5.4, e.g. "12345678901" becomes "12.34567.8901".
                        if (pContent.Length == 11)
                            result = pContent.Substring(0, 2) + "." + pContent.Substring(2, 5) + "." + pContent.Substring(7);
                        break;

                    case LlBarcodeType.DP_Leitcode:
                        // Thirteen digits become 5.3.3.2.
                        if (pContent.Length == 13)
                            result = pContent.Substring(0, 5) + "." + pContent.Substring(5, 3) + "." + pContent.Substring(8, 3) + "." + pContent.Substring(11);
                        break;
                }
            }
            catch
            {}
            return result;
        }

        /// <summary>
        /// Determines whether the specified content is wellformed in regards to the content of the barcode type.
        /// </summary>
        /// <param name="pContent">The content.</param>
        /// <param name="pBarcodeType">Type of the barcode.</param>
        /// <returns>
        /// 	<c>true</c> if is wellformed; otherwise, <c>false</c>.
        /// </returns>
        public static bool IsWellformed(string pContent, LlBarcodeType pBarcodeType)
        {
            // Regex.IsMatch looks for a match anywhere in the string and none of these patterns
            // are anchored, so extra leading or trailing characters still pass; a null content
            // throws ArgumentNullException.
            switch (pBarcodeType)
            {
                case LlBarcodeType.EAN13:
                    // Both 2|5|5 and 3|4|5 groupings are accepted, each with an optional 2- or
                    // 5-digit add-on. Format only ever produces the 2|5|5 groupings.
                    return
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{2}\|\d{5}\|\d{5}") || 
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{2}\|\d{5}\|\d{5}\|\d{2}") ||
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{2}\|\d{5}\|\d{5}\|\d{5}") ||
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{3}\|\d{4}\|\d{5}") ||
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{3}\|\d{4}\|\d{5}\|\d{2}") ||
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{3}\|\d{4}\|\d{5}\|\d{5}");

                case LlBarcodeType.EAN8:
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{2}\|\d{5}");

                case LlBarcodeType.EAN14:
                case LlBarcodeType.UCC14:
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{14}");

                case LlBarcodeType.PZN:
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{6}");

                case LlBarcodeType.UPCA:
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{1}\|\d{5}\|\d{5}");

                case LlBarcodeType.UPCE:
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{1}\|\d{5}");

                case LlBarcodeType.Code2of5_Industrial:
                case LlBarcodeType.Code2of5_Datalogic:
                case LlBarcodeType.Code2of5_Matrix:
                case LlBarcodeType.Germann_Parcel:
                case LlBarcodeType.MSI:
                    // Because of the unanchored match, a single digit anywhere in the string is
                    // enough to pass.
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"[0-9]+");

                case LlBarcodeType.Code2of5_Interleaved:
                    // The even-length check counts every character, including any non-digits.
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"[0-9]+") && pContent.Length % 2 == 0;

                case LlBarcodeType.Postnet:
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{5}") || 
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{5}\|\d{4}") ||
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{5}\|\d{6}");

                case LlBarcodeType.DP_Identcode:
                    return 
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{2}\.\d{5}\.\d{4}") || 
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{2}\.\d{4}\.\d{5}") ||
                        System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{2}\.\d{3}\.\d{6}");
                    
                case LlBarcodeType.DP_Leitcode:
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{5}\.\d{3}\.\d{3}\.\d{2}");
                    
                case LlBarcodeType.SCC:
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{17}");
                    
                case LlBarcodeType.ISBN:
                    return System.Text.RegularExpressions.Regex.IsMatch(pContent, @"\d{3}\|\d{9}");
                    
                default:
                    // Barcode types not listed here are never rejected.
                    return true;
            }
        }

        /// <summary>
        /// Determines whether the content of the instance matches the barcode format.
        /// </summary>
        /// <returns>
        /// 	<c>true</c> if it is wellformed; otherwise, <c>false</c>.
        /// </returns>
        public bool IsWellformed()
        {
            return IsWellformed(this.Content, this.BarcodeType);
        }
    }
}
