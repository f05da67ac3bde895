/*
 * Formats and checks numeric field values using settings stored on each field. GetNumberFormatInfo
 * copies the culture's number format and overrides its separators, decimal digits and symbols from
 * the field. Both formatting methods parse the input as a decimal, then round or truncate it to
 * that digit count before rendering. The display variant adds grouping, optional suppression of
 * the leading zero, and the label characters. ApplyNumberFormating returns the plain decimal
 * ToString under the current culture.
 */
using Core.Models;
using System;
using System.Globalization;
using DecimalRoundingEnum = Core.Models.Enums.DecimalRounding;

namespace Core.Extensions.Models
{
    public static class FieldExtensions
    {
        public static string ApplyNumberFormatingForDisplay(this Field field, string value, CultureInfo cultureInfo)
        {
            var numberStyles = NumberStyles.AllowLeadingSign | NumberStyles.AllowParentheses |
                NumberStyles.AllowDecimalPoint | NumberStyles.AllowThousands;

            // Parsing uses the current culture, not cultureInfo. Under an en-US culture,
            // "(1,234.5)" parses as -1234.5, and bad input throws FormatException.
            var outValue = decimal.Parse(value, numberStyles);

            string retVal = string.Empty;
            // DecimalRounding values other than Rounded and Truncate leave the parsed value
            // unchanged. Math.Round rounds halves to even, so 2.345 at two digits gives 2.34.
            switch (field.DecimalRounding)
            {
                case (int)DecimalRoundingEnum.Rounded:
                //round the value
                outValue = Math.Round(outValue, field.GetNumberFormatInfo(cultureInfo).NumberDecimalDigits);
                break;
                case (int)DecimalRoundingEnum.Truncate:
                //don't round, just truncate
                outValue = Truncate(outValue, field.GetNumberFormatInfo(cultureInfo).NumberDecimalDigits);
                break;
            }
            if (field.DisplayLeadingZero)
            {
                // N uses the field's NumberDecimalDigits, so 1234.5 with two digits and comma
                // grouping renders as "1,234.50".
                retVal = outValue.ToString("N", field.GetNumberFormatInfo(cultureInfo));
            }
            else
            {
                string leadingZeroFormat = string.Empty;
                // A "#" before the decimal point drops a zero integer part, so 0.5 with two digits
                // gives ".50". Digit counts above four leave the format empty, which falls back to
                // general formatting.
                switch (field.DecimalDigits)
                {
                    case 0: leadingZeroFormat = "#,0";
                    break;
			        case 1: leadingZeroFormat = "#,#.0";
				    break;
                    case 2: leadingZeroFormat = "#,#.00";
                    break;
                    case 3: leadingZeroFormat = "#,#.000";
                    break;
                    case 4: leadingZeroFormat = "#,#.0000";
                    break;
                }

                retVal = outValue.ToString(leadingZeroFormat, field.GetNumberFormatInfo(cultureInfo));
            }
            // The label characters are added as plain text on each side of the formatted number.
            if (!string.IsNullOrWhiteSpace(field.LabelCharacter))
            {
                retVal = field.LabelCharacter + retVal;
            }

            if (!string.IsNullOrWhiteSpace(field.TrailingLabelCharacter))
            {
                retVal = retVal + field.TrailingLabelCharacter;
            }

            return retVal;
            }

        public static string ApplyNumberFormating(this Field field, string value, CultureInfo cultureInfo)
        {
            var numberStyles = NumberStyles.AllowLeadingSign | NumberStyles.AllowParentheses |
                NumberStyles.AllowDecimalPoint | NumberStyles.AllowThousands;

            var outValue = decimal.Parse(value, numberStyles);
            switch (field.DecimalRounding)
            {
                case (int)DecimalRoundingEnum.Rounded:
                //round the value
                outValue = Math.Round(outValue, field.GetNumberFormatInfo(cultureInfo).NumberDecimalDigits);
                break;
                case (int)DecimalRoundingEnum.Truncate:
                //don't round, just truncate
                outValue = Truncate(outValue, field.GetNumberFormatInfo(cultureInfo).NumberDecimalDigits);
                break;
            }

            // The result carries the rounded or truncated value without grouping or labels.
            return outValue.ToString();
            }

        public static NumberFormatInfo GetNumberFormatInfo(this Field field, CultureInfo cultureInfo)
        {
            // Cloning leaves the culture's own NumberFormat untouched, and the copy is writable
            // even when the culture's format is read-only.
            var numberFormat = (NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            // A missing decimal separator falls back to the culture's currency decimal separator,
            // not its number one.
            numberFormat.NumberDecimalSeparator = !string.IsNullOrEmpty(field.DecimalSeparator) ? field.DecimalSeparator : numberFormat.CurrencyDecimalSeparator;
            // Only null keeps the culture's group separator; an empty string removes grouping.
            numberFormat.NumberGroupSeparator = field.ThousandthsSeparator ?? numberFormat.NumberGroupSeparator;
            numberFormat.NumberDecimalDigits = field.DecimalDigits;
            numberFormat.CurrencySymbol = !string.IsNullOrEmpty(field.LabelCharacter) ? field.LabelCharacter : numberFormat.CurrencySymbol;
            numberFormat.PercentSymbol = !string.IsNullOrEmpty(field.TrailingLabelCharacter) ? field.TrailingLabelCharacter : numberFormat.PercentSymbol;
            return numberFormat;
        }

        public static bool IsCalculation(this Field field)
        {
            // Any formula text that is not blank marks the field as a calculation.
            return string.IsNullOrWhiteSpace(field.CalculationFormula) ? false : true;
        }
        public static bool ValidValueEntered(this Field field, decimal value)
        {
            var retVal = true;
            // Equal minimum and maximum mean no range is set, so every value passes. With Min 1
            // and Max 10, the values 0 and 11 fail while 1 and 10 pass.
            if (field.MaximumValue != field.MinimumValue)
            {
                if (value < field.MinimumValue || value > field.MaximumValue)
                {
                    retVal = false;
                }
            }

            return retVal;
        }

        public static decimal Truncate(decimal value, int decimals)
        {
            // Math.Pow works in double. For two decimals, 12.349 becomes 1234.9, is truncated to
            // 1234 and is divided back to 12.34. Negative values truncate toward zero.
            var modifier = (decimal)Math.Pow(10.0, decimals);
            return Math.Truncate(modifier * value) / modifier;
        }
    }
}
