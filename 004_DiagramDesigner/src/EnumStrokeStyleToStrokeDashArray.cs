/*
 * Converts a connection's StrokeDashStyleEnum into a WPF stroke dash array and back. Both
 * directions check the value's type and the target type first, and throw InvalidOperationException
 * when either one differs. In Convert, Solid gives null, meaning no dash array and a continuous
 * line. Dashed gives {1, 2}, which WPF reads in units of stroke thickness: a dash one thickness
 * long, then a gap two thicknesses long.
 */
using System;
using System.Windows.Data;
using System.Windows.Media;

namespace DiagramDesigner
{
    /// <summary>
    /// Makes the debugger step over these methods instead of into them.
    /// </summary>
    [System.Diagnostics.DebuggerStepThrough]
    public sealed class EnumStrokeStyleToStrokeDashArray : IValueConverter
    {        
        #region IValueConverter Members

        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (!(value is StrokeDashStyleEnum))
            {
                throw new InvalidOperationException("Connection Error!  Cannot convert connection dash style.  Value is not StrokeDashStyle");
            }
            if (targetType != typeof(DoubleCollection))
            {
                throw new InvalidOperationException("Connection Error!  Cannot convert connection dash style.  Target Type is not Double Collection.");
            }
            switch ((StrokeDashStyleEnum) value)
            {
                case StrokeDashStyleEnum.Solid:
                    return null;
                case StrokeDashStyleEnum.Dashed:
                    return new DoubleCollection(new[] {1d, 2});
            }
            // Reached only by an enum value that is neither Solid nor Dashed; that value is also
            // drawn solid.
            return null;
        }
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (!(value is DoubleCollection))
            {
                throw new InvalidOperationException("Connection Error!  Cannot convert connection dash style.  Value is not Double Collection.");
            }
            if (targetType != typeof(StrokeDashStyleEnum))
            {
                throw new InvalidOperationException("Connection Error!  Cannot convert connection dash style.  Target Type is not StrokeDashStyle");
            }

            // ConvertBack gives Solid only when this equality check holds, and Dashed for every
            // other DoubleCollection.
            if (value == new DoubleCollection(new double[2]))
            {
                return StrokeDashStyleEnum.Solid;
            }
            return StrokeDashStyleEnum.Dashed;
        }
        #endregion
    }
}
