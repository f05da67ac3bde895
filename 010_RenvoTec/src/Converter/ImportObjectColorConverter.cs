/*
 * Picks a background brush for an import object's type in a WPF binding. Group gets the group
 * color; every other input, including null, values of another type and Project, gets the project
 * color. Because it derives from BaseConverter, it can be referenced straight from XAML without
 * declaring a resource.
 */
using RenvoTec.Models;

using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Media;

namespace RenvoTec.Converter
{
    public class ImportObjectColorConverter : BaseConverter, IValueConverter
    {
        private const string ProjectBackgroundColor = "#0c5cc5";
        private const string GroupBackgroundColor = "#599900";

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // The project brush is built first as the default and replaced only when the value is
            // Group, so a new brush is created on every call.
            var res = new SolidColorBrush((Color)ColorConverter.ConvertFromString(ProjectBackgroundColor));

            if (value != null
                && value is ImportObjectType 
                && (ImportObjectType)value == ImportObjectType.Group)
            {
                res = new SolidColorBrush((Color)ColorConverter.ConvertFromString(GroupBackgroundColor));
            }

            return res;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return null;
        }
    }
}
