/*
 * Turns a bound mode value into a WPF Visibility. The converter parameter lists mode names
 * separated by commas. The element shows when the value's text matches one of those names or is
 * "dev", and collapses otherwise. Both sides are lowercased, so matching ignores case.
 */
using System;
using System.Windows;
using System.Windows.Data;

namespace DiagramDesigner
{
    [ValueConversion(typeof(Boolean), typeof(Visibility))]
    public sealed class BoolVisibilityToDesignerModeConverter : IValueConverter
    {
        #region IValueConverter Members

        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (parameter != null)
            {
                var t = parameter.ToString().ToLower();
                var r = t.Split(",".ToCharArray(),StringSplitOptions.RemoveEmptyEntries);
                var modeName = value.ToString().ToLower();

                // For example, parameter "Edit,Run" with value "RUN" gives Visible, and value
                // "view" gives Collapsed. A null parameter, or one made only of commas, skips the
                // check and gives Visible.
                if (r.Length > 0)
                {
                    foreach (string s in r)
                        if (s == modeName || modeName == "dev") return Visibility.Visible;

                    return Visibility.Collapsed;
                }
            }

            return (Visibility.Visible);
        }
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            Visibility convertedvalue = (Visibility) value;
            // Hidden maps back to UnsetValue, so no value is written to the source. Visible and
            // Collapsed pass back unchanged.
            if (convertedvalue == Visibility.Hidden)
                return DependencyProperty.UnsetValue;
            return convertedvalue;
        }
        #endregion
    }
}
