/*
 * Chooses whether a DataGrid column shows, based on the converter parameter. The parameter is
 * lowercased first. Because data1 is always the empty string, "data1", "data2" and "data3" all
 * give Collapsed, and any other parameter gives Visible.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace DiagramDesigner
{
    public class DataGridColumnVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            String data1 = String.Empty;

            switch (parameter.ToString().ToLower())
            {
                case "data1":
                    return String.IsNullOrEmpty(data1) ? Visibility.Collapsed : Visibility.Visible;
                case "data2":
                    return !String.IsNullOrEmpty(data1) ? Visibility.Visible : Visibility.Collapsed;
                case "data3":
                    return !String.IsNullOrEmpty(data1) ? Visibility.Visible : Visibility.Collapsed;
            }

            return Visibility.Visible;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Works one way only; any write back to the source throws.
            throw new NotSupportedException();
        }
    }
}
